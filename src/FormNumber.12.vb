Imports System.Text
Imports System.Math
Imports System.IO
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one console command. comment is the command name, context is its raw argument text, and
    ''' name_ is passed through to the worker routine. Names are grouped by first character and then
    ''' matched exactly inside each group. Each branch chooses the call by argument count and fills
    ''' missing trailing arguments with string defaults, so every value, default or typed, reaches
    ''' the worker as text and is parsed there. Within a group the first matching ElseIf wins.
    ''' </summary>
    Private Sub 命令2补充(ByVal comment As String, ByVal context As String, ByVal name_ As String, ByRef e As KeyEventArgs)
        ' Split knows nothing about quotes or brackets, so a comma inside an expression such as
        ' 'max(x,y)' splits it too and shifts every later argument by one. Splitting an empty
        ' context still returns one empty element, so tmp.Length is never 0, and the one-argument
        ' branches also catch a call with nothing between the brackets. A context of Nothing would
        ' throw here.
        Dim tmp() As String = context.Split(","c)
        Dim tmplength As Integer = tmp.Length
        ' Mid(comment, 1, 1) is the first character of the name. An empty name gives "" and falls
        ' to Case Else.
        Dim tmpkey As String = Mid(comment, 1, 1)
        ' tmpboolean stays False once any branch has taken the name, including branches that only
        ' print an argument-count message. It is set only when no name in the group matches, and
        ' only then does the fallback at the end run.
        Dim tmpboolean As Boolean = False
        ' The method resolves a name in two steps: Select Case picks a group by the first
        ' character, and that group's ElseIf chain compares the whole name with "=". A new command
        ' must go under the case for its first letter, or it can only reach the fallback at the
        ' end. Split does not trim, so text such as "x^2, 0, 2" yields " 0" and " 2" with their
        ' leading spaces. Each worker receives the pieces as typed and has to cope with that
        ' whitespace itself.
        Select Case tmpkey
            ' In the integration commands of this group the expression is always the first
            ' argument, but the variable name moves. integral, integralgausslaguerre,
            ' integralgauss2, integralgausslegendre and integralsimpson take it second.
            ' integralromberg, integraldiff and integralgaussadapt take it as the last typed
            ' argument. integralgauss, integralgausschebyshev and integralspline accept a variable
            ' only in their longest form.
            Case "i"
                ' Both integral forms pass the bounds in Intes's third and fourth slots. "x^2,0,2"
                ' gives Intes("x^2","x","0","2",name_), and "t^2,t,0,2" gives
                ' Intes("t^2","t","0","2",name_). Only the variable slot changes between the two
                ' forms.
                If comment = "integral" Then
                    If tmp.Length = 3 Then 'integral('x^2',0,2);
                        ' With three arguments the variable is "x", so the expression must be
                        ' written in x. A fourth argument names the variable and sits second,
                        ' before the bounds.
                        Intes(tmp(0), "x", tmp(1), tmp(2), name_)
                    ElseIf tmp.Length = 4 Then 'integral('x^2',x,0,2);
                        ' The four-argument form maps one to one onto Intes's first four
                        ' parameters. "t^3,t,1,4" therefore passes "t" as the variable and "1" and
                        ' "4" as the bounds, with no defaults involved.
                        Intes(tmp(0), tmp(1), tmp(2), tmp(3), name_)
                    Else
                        ' This message, like every argument-count message in the method, leaves
                        ' tmpboolean False. A recognised name with the wrong count therefore never
                        ' reaches GetArryData, MathCalculate or the help-file lookup at the end,
                        ' and the message is the only output.
                        DispContant("Integral积分函数只接受3-4个参数")
                    End If
                ElseIf comment = "integralromberg" Then
                    ' Romberg's first three slots always take the expression and the two bounds
                    ' exactly as typed. Only slots four to seven have defaults, so at least three
                    ' arguments are needed before any optional value can be given.
                    If tmp.Length = 3 Then
                        ' Romberg takes the expression and bounds first and the variable last. The
                        ' defaults "10", "4", "1e-14" are replaced left to right as more arguments
                        ' are typed, and "x" is overridden only by a seventh.
                        Romberg(tmp(0), tmp(1), tmp(2), "10", "4", "1e-14", "x", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace only the first default. "f,0,1,20" reaches
                        ' Romberg with slots four to seven set to "20", "4", "1e-14" and "x", so
                        ' the typed "20" replaces "10".
                        Romberg(tmp(0), tmp(1), tmp(2), tmp(3), "4", "1e-14", "x", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments keep "1e-14" and "x" and replace "4" with tmp(4).
                        ' Example: "f,0,1,20,6" gives slots four to seven "20", "6", "1e-14", "x".
                        Romberg(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "1e-14", "x", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments leave only the variable at its default "x". The sixth
                        ' typed value replaces "1e-14".
                        Romberg(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "x", name_)
                    ElseIf tmp.Length = 7 Then
                        ' With all seven typed, the variable is the seventh argument. "f,t,0,1" is
                        ' therefore not a way to rename the variable: "t" would fill the
                        ' lower-bound slot and "0", "1" would shift one slot to the right.
                        Romberg(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), name_)
                    Else
                        ' One or two arguments also end here, so a bare integralromberg(f) is
                        ' rejected rather than given default bounds.
                        DispContant("IntegralRomberg命令只接受3-7个参数")
                    End If
                ElseIf comment = "integralgausslaguerre" Then
                    ' integralgausslaguerre has the same three/four layout as integral. The bounds
                    ' come from the user in both forms, and only the fourth argument introduces a
                    ' variable name.
                    If tmp.Length = 3 Then
                        Gaussintlaguerre(tmp(0), "x", tmp(1), tmp(2), name_)
                    ElseIf tmp.Length = 4 Then
                        ' In the four-argument form the variable is the second typed value.
                        ' "f,t,0,5" gives Gaussintlaguerre("f","t","0","5",name_).
                        Gaussintlaguerre(tmp(0), tmp(1), tmp(2), tmp(3), name_)
                    Else
                        DispContant("IntegralGaussLaguerre只接受3-4个参数")
                    End If
                ElseIf comment = "integralgauss" Then
                    If tmp.Length = 3 Then
                        ' The four-argument form treats tmp(3) as the count that replaces "100",
                        ' not as a variable. Only five arguments supply a variable, in the second
                        ' position.
                        GaussInt(tmp(0), "x", tmp(1), tmp(2), "100", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace the count but not the variable. "f,0,1,200" gives
                        ' GaussInt("f","x","0","1","200",name_).
                        GaussInt(tmp(0), "x", tmp(1), tmp(2), tmp(3), name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments reach GaussInt in typed order. "f,t,0,1,200" gives
                        ' GaussInt("f","t","0","1","200",name_), and this is the only
                        ' integralgauss form where typed order and slot order agree at every
                        ' position.
                        GaussInt(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("IntegralGauss只接受3-5个参数")
                    End If
                ElseIf comment = "integralgaussadapt" Then
                    If tmp.Length = 3 Then
                        ' SymInt is shared by integralgaussadapt (mode 1) and integralgausslobatto
                        ' (mode 2). Defaults "1e-8", "100", "x" fill the fourth to sixth slots.
                        SymInt(tmp(0), tmp(1), tmp(2), "1e-8", "100", "x", name_, 1)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace only the "1e-8" in slot four; the "100" in slot
                        ' five and the "x" in slot six remain. Mode 1 stays fixed whatever the
                        ' count.
                        SymInt(tmp(0), tmp(1), tmp(2), tmp(3), "100", "x", name_, 1)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments also replace "100". The variable is still "x" until a
                        ' sixth argument is typed.
                        SymInt(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "x", name_, 1)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments fill every value slot in typed order, so for
                        ' integralgaussadapt the variable is always the last thing typed.
                        SymInt(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), name_, 1)
                    Else
                        DispContant("IntegralGaussAdapt函数只接受3-6个参数")
                    End If
                ElseIf comment = "integralgausslobatto" Then
                    If tmp.Length = 3 Then
                        ' In its three-argument form integralgausslobatto passes the same defaults
                        ' as integralgaussadapt. Only the mode value 2 distinguishes the two
                        ' calls.
                        SymInt(tmp(0), tmp(1), tmp(2), "1e-8", "100", "x", name_, 2)
                    ElseIf tmp.Length = 4 Then
                        SymInt(tmp(0), tmp(1), tmp(2), "100", tmp(3), "x", name_, 2)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments keep the fixed "1e-8" in slot four and put tmp(3) into
                        ' slot five and tmp(4), the variable, into slot six. No typed value ever
                        ' reaches slot four for this command.
                        SymInt(tmp(0), tmp(1), tmp(2), "1e-8", tmp(3), tmp(4), name_, 2)
                    Else
                        DispContant("IntegralGaussLobatto函数只接受3-5个参数")
                    End If
                ElseIf comment = "integralgauss2" Then
                    If tmp.Length = 3 Then
                        ' Three arguments insert "x" as the variable, as integral does. Gaussint2
                        ' has no count slot, so only the variable is optional.
                        Gaussint2(tmp(0), "x", tmp(1), tmp(2), name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments pass straight through with the variable typed second,
                        ' e.g. "f,s,0,3" gives Gaussint2("f","s","0","3",name_).
                        Gaussint2(tmp(0), tmp(1), tmp(2), tmp(3), name_)
                    Else
                        DispContant("IntegralGauss2只接受3-4个参数")
                    End If
                ElseIf comment = "integraldiff" Then
                    If tmp.Length = 3 Then
                        ' integraldiff keeps every typed value in its own slot. The missing
                        ' trailing values "10000" and "x" fill slots four and five in that order.
                        Integraldiff(tmp(0), tmp(1), tmp(2), "10000", "x", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "10000" with tmp(3) and leave the variable as
                        ' "x".
                        Integraldiff(tmp(0), tmp(1), tmp(2), tmp(3), "x", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments put the variable last. "f,0,1,500,t" gives
                        ' Integraldiff("f","0","1","500","t",name_).
                        Integraldiff(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("IntegralDiff只接受3-5个参数")
                    End If
                ElseIf comment = "integralgausschebyshev" Then
                    If tmp.Length = 3 Then
                        ' As with GaussInt, the fourth argument is the count (default "10"). The
                        ' variable comes only with five arguments, in the second slot.
                        GaussChebyshev(tmp(0), "x", tmp(1), tmp(2), "10", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace the count "10" with tmp(3). "f,-1,1,20" gives
                        ' GaussChebyshev("f","x","-1","1","20",name_).
                        GaussChebyshev(tmp(0), "x", tmp(1), tmp(2), tmp(3), name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments put tmp(1) in the variable slot and tmp(4) in the count
                        ' slot. "f,t,-1,1,20" therefore reaches GaussChebyshev unchanged in order.
                        GaussChebyshev(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("IntegralGaussChebyshev只接受3-5个参数")
                    End If
                ElseIf comment = "integralgausslegendre" Then
                    If tmp.Length = 3 Then
                        ' GaussLegender has no count slot, so this command is limited to three or
                        ' four arguments. The three-argument form inserts "x" second.
                        GaussLegender(tmp(0), "x", tmp(1), tmp(2), name_)
                    ElseIf tmp.Length = 4 Then
                        ' With four arguments the variable is the second typed value, and the
                        ' bounds move to the third and fourth.
                        GaussLegender(tmp(0), tmp(1), tmp(2), tmp(3), name_)
                    Else
                        DispContant("IntegralGaussLegendre只接受3-4个参数")
                    End If
                ElseIf comment = "integralsimpson" Then
                    If tmp.Length = 3 Then
                        ' Here the four-argument form takes tmp(1) as the variable and shifts the
                        ' bounds to tmp(2) and tmp(3), unlike integralgauss, where the fourth
                        ' argument is a count.
                        Simpson(tmp(0), "x", tmp(1), tmp(2), "500", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments keep the default count "500". "f,t,0,1" gives
                        ' Simpson("f","t","0","1","500",name_).
                        Simpson(tmp(0), tmp(1), tmp(2), tmp(3), "500", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments add the count as the last typed value, e.g.
                        ' "f,t,0,1,1000" gives a count of "1000" with variable "t".
                        Simpson(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("IntegralSimpson只接受3-5个参数")
                    End If
                ElseIf comment = "integralspline" Then
                    If tmp.Length = 3 Then
                        ' IntegralFunction is called with mode 1 and a count of "1000" unless a
                        ' fourth argument replaces it.
                        IntegralFunction(tmp(0), "x", tmp(1), tmp(2), "1000", name_, 1)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace only the count. "f,0,1,200" gives
                        ' IntegralFunction("f","x","0","1","200",name_,1), and the variable stays
                        ' "x".
                        IntegralFunction(tmp(0), "x", tmp(1), tmp(2), tmp(3), name_, 1)
                    ElseIf tmp.Length = 5 Then
                        ' The fifth argument is the variable name but goes into the second slot,
                        ' while tmp(3) keeps the count slot. integralspline therefore takes the
                        ' variable last, whereas integralsimpson takes it second.
                        IntegralFunction(tmp(0), tmp(4), tmp(1), tmp(2), tmp(3), name_, 1)
                    Else
                        DispContant("IntegralSpline函数只接受3-5个参数")
                    End If
                ElseIf comment = "integralgausshermite" Then
                    If tmp.Length = 1 Then
                        ' With one or two arguments the bounds are the literal strings "-inf" and
                        ' "inf", which the worker has to parse.
                        GaussintHerimite(tmp(0), "x", "-inf", "inf", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments name the variable and keep both literal infinite bounds.
                        ' "exp(-t^2),t" gives
                        ' GaussintHerimite("exp(-t^2)","t","-inf","inf",name_).
                        GaussintHerimite(tmp(0), tmp(1), "-inf", "inf", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments read tmp(1) as the lower bound, not as a variable. The
                        ' second typed value therefore means a variable with two arguments and a
                        ' bound with three.
                        GaussintHerimite(tmp(0), "x", tmp(1), tmp(2), name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments supply the variable second and both bounds after it, the
                        ' same layout as the four-argument integral.
                        GaussintHerimite(tmp(0), tmp(1), tmp(2), tmp(3), name_)
                    Else
                        DispContant("IntegralGaussHermite只接受1-4个参数")
                    End If
                ElseIf comment = "interpolationhermite" Then
                    If tmp.Length = 3 Then
                        ' LagrangeInterp mode selects the method: 1 lagrange, 2 polynomial, 3
                        ' bezier, 4 hermite, 5 code. The fourth slot is "2" unless
                        ' interpolationpolynomial or interpolationcode gives it.
                        LagrangeInterp(tmp(0), tmp(1), tmp(2), "2", 4, name_)
                    Else
                        DispContant("InterpolationHermite只接受3个参数")
                    End If
                ElseIf comment = "interpolationlagrange" Then
                    If tmp.Length = 3 Then
                        ' interpolationlagrange has no optional argument, so the fourth slot
                        ' always carries the literal "2" and the mode 1 selects Lagrange in
                        ' LagrangeInterp.
                        LagrangeInterp(tmp(0), tmp(1), tmp(2), "2", 1, name_)
                    Else
                        DispContant("InterpolationLagrange只接受3个参数")
                    End If
                ElseIf comment = "interpolationbezier" Then
                    If tmp.Length = 3 Then
                        ' interpolationbezier has the same fixed "2" and three required arguments
                        ' as interpolationlagrange. Only the mode value 3 differs.
                        LagrangeInterp(tmp(0), tmp(1), tmp(2), "2", 3, name_)
                    Else
                        DispContant("InterpolationBezier只接受3个参数")
                    End If
                ElseIf comment = "interpolationpolynomial" Then
                    If tmp.Length = 3 Then
                        ' Three arguments give interpolationpolynomial the same default "2" in the
                        ' fourth slot that the fixed-arity commands pass.
                        LagrangeInterp(tmp(0), tmp(1), tmp(2), "2", 2, name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments are the only way, among these LagrangeInterp commands, to
                        ' put a typed value in the fourth slot apart from interpolationcode.
                        LagrangeInterp(tmp(0), tmp(1), tmp(2), tmp(3), 2, name_)
                    Else
                        DispContant("InterpolationPolynomial只接受3-4个参数")
                    End If
                ElseIf comment = "integralxy" Then
                    If tmp.Length = 5 Then
                        ' GaussIntxy takes each variable name next to its bounds, while the user
                        ' types the expression, the x bounds, the y bounds and the count first and
                        ' the names last. That is why the indices jump. The count defaults to "50"
                        ' and the names to "x" and "y".
                        GaussIntxy(tmp(0), "x", tmp(1), tmp(2), "y", tmp(3), tmp(4), "50", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments replace only the count "50" with tmp(5). The variable
                        ' names stay "x" and "y".
                        GaussIntxy(tmp(0), "x", tmp(1), tmp(2), "y", tmp(3), tmp(4), tmp(5), name_)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments rename only x: tmp(6) goes to the second slot and y
                        ' stays "y".
                        GaussIntxy(tmp(0), tmp(6), tmp(1), tmp(2), "y", tmp(3), tmp(4), tmp(5), name_)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments rename both variables. "f,0,1,0,2,40,u,v" gives
                        ' GaussIntxy("f","u","0","1","v","0","2","40",name_), with each name
                        ' placed just before its own pair of bounds.
                        GaussIntxy(tmp(0), tmp(6), tmp(1), tmp(2), tmp(7), tmp(3), tmp(4), tmp(5), name_)
                    Else
                        DispContant("Integralxy只接受5-8个参数")
                    End If
                ElseIf comment = "integralxyz" Then
                    If tmp.Length = 7 Then
                        ' Seven arguments are the expression plus three bound pairs. The eighth
                        ' sets the count (default "25"), and the ninth to eleventh rename x, y and
                        ' z in that order. The worker wants all three names before the bounds, so
                        ' they are moved forward.
                        Intxyz(tmp(0), "x", "y", "z", tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "25", name_)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments replace the count "25" with tmp(7). All three variable
                        ' names keep their defaults.
                        Intxyz(tmp(0), "x", "y", "z", tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), name_)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments rename only x: tmp(8) takes the second slot, and "y" and
                        ' "z" stay.
                        Intxyz(tmp(0), tmp(8), "y", "z", tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), name_)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments rename x and y. "f,0,1,0,1,0,1,30,u,v" gives
                        ' Intxyz("f","u","v","z","0","1","0","1","0","1","30",name_).
                        Intxyz(tmp(0), tmp(8), tmp(9), "z", tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), name_)
                    ElseIf tmp.Length = 11 Then
                        ' The routine accepts up to eleven arguments here; the count check goes by
                        ' these branches, not by the text of the error message.
                        Intxyz(tmp(0), tmp(8), tmp(9), tmp(10), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), name_)
                    Else
                        DispContant("Integralxyz只接受7-10个参数")
                    End If
                ElseIf comment = "integralsin" Then
                    If tmp.Length = 1 Then
                        ' The trailing integer chooses the integral: 1 sin, 2 cos, 3 exp.
                        SinIntOrCosInt("0", tmp(0), name_, 1)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass straight through. A lone argument and the second of
                        ' two therefore land in the same slot: integralsin(5) gives ("0","5") and
                        ' integralsin(1,5) gives ("1","5").
                        SinIntOrCosInt(tmp(0), tmp(1), name_, 1)
                    Else
                        DispContant("IntegralSin只接受1-2个参数")
                    End If
                ElseIf comment = "integralcos" Then
                    If tmp.Length = 1 Then
                        ' integralcos uses the same one/two-argument layout as integralsin, with
                        ' "0" standing in for a missing first value. Mode 2 selects the cosine
                        ' case.
                        SinIntOrCosInt("0", tmp(0), name_, 2)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass in typed order, so integralcos(1,5) gives
                        ' SinIntOrCosInt("1","5",name_,2).
                        SinIntOrCosInt(tmp(0), tmp(1), name_, 2)
                    Else
                        DispContant("IntegralCos只接受1-2个参数")
                    End If
                ElseIf comment = "integralexp" Then
                    If tmp.Length = 1 Then
                        ' integralexp with one argument keeps it in the first slot and passes
                        ' Nothing as the second. integralsin and integralcos instead move a lone
                        ' argument to the second slot behind "0". Mode 3 reads its arguments
                        ' differently from modes 1 and 2.
                        SinIntOrCosInt(tmp(0), Nothing, name_, 3)
                    ElseIf tmp.Length = 2 Then
                        ' With two arguments integralexp passes both in typed order, the same as
                        ' the two-argument integralsin and integralcos.
                        SinIntOrCosInt(tmp(0), tmp(1), name_, 3)
                    Else
                        DispContant("IntegralExp只接受1-2个参数")
                    End If
                ElseIf comment = "interpolationspline" Then
                    If tmp.Length = 5 Then
                        ' interpolationspline has no defaults. All five typed values pass in
                        ' order, and any other count is rejected.
                        Spline3(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("InterpolationSpline接收的参数个数必须为5")
                    End If
                ElseIf comment = "ifft" Then
                    If tmp.Length = 1 Then
                        ' DFTandIDFT modes: 1 dft, 2 idft, 3 fft, 4 ifft. A missing second
                        ' argument is passed as "", not Nothing.
                        DFTandIDFT(tmp(0), "", name_, 4)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass tmp(1) in place of the empty string that the
                        ' one-argument form supplies.
                        DFTandIDFT(tmp(0), tmp(1), name_, 4)
                    Else
                        DispContant("ifft只接受1-2个参数")
                    End If
                ElseIf comment = "idft" Then
                    If tmp.Length = 1 Then
                        ' idft has the same one/two-argument shape as ifft, with "" as the missing
                        ' second argument and mode 2.
                        DFTandIDFT(tmp(0), "", name_, 2)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass straight through with mode 2.
                        DFTandIDFT(tmp(0), tmp(1), name_, 2)
                    Else
                        DispContant("idft只接受1-2个参数")
                    End If
                ElseIf comment = "inversegamma" Then
                    If tmp.Length = 2 Then
                        ' GammaOrErf modes used in this method: 1 gamma with two args, 2 erf, 3
                        ' studis, 4 x2dis, 5 poissondistribution, 6 digamma, 7 erfc, 8 erfi, 9
                        ' dawson, 10 inversegamma. One-argument modes get Nothing as the second
                        ' argument, except dawson, which gets "1".
                        GammaOrErf(tmp(0), tmp(1), name_, 10)
                    Else
                        ' inversegamma has no default value, so exactly two arguments are needed,
                        ' passed to GammaOrErf in typed order.
                        DispContant("误差函数InverseGamma只接受2个参数.")
                    End If
                ElseIf comment = "inversebeta" Then
                    If tmp.Length = 3 Then
                        ' Beta modes used in this method: 1 beta (three args), 2 fdis, 3
                        ' laplaciandistribution, 4 normaldistribution, 5 nordisp, 6 x2disp, 7
                        ' studisp, 8 fdisp, 9 betadistribution, 10 binomialdistribution, 11
                        ' inversebeta. The distribution commands move the user's first argument
                        ' into the third slot and their parameters into the first two. inversebeta
                        ' and three-argument beta keep typed order.
                        Beta(tmp(0), tmp(1), tmp(2), name_, 11)
                    Else
                        ' inversebeta is one of the Beta modes that keep typed order: "a,b,c"
                        ' reaches Beta as ("a","b","c").
                        DispContant("InverseBeta只接受3个参数")
                    End If
                ElseIf comment = "interpolationcode" Then
                    If tmp.Length = 2 Then
                        ' interpolationcode fixes the third slot at "4". Its optional third
                        ' argument fills the fourth slot.
                        LagrangeInterp(tmp(0), tmp(1), "4", "2", 5, name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) into the fourth slot, replacing "2". The
                        ' third slot is always the fixed "4", whatever is typed.
                        LagrangeInterp(tmp(0), tmp(1), "4", tmp(2), 5, name_)
                    Else
                        DispContant("InterpolationCode只接受2-3个参数")
                    End If
                ElseIf comment = "imageimport" Then
                    If tmp.Length = 1 Then
                        ' Import and export share one routine and differ only in which of the
                        ' first two slots is empty and whether name_ is given. Export always
                        ' passes "" as the name.
                        ImageReadWrite("", tmp(0), name_)
                    Else
                        DispContant("ImageImport只接受1个参数")
                    End If
                ElseIf comment = "imageexport" Then
                    If tmp.Length = 1 Then
                        ' One argument puts tmp(0) in the first slot and "" in the second, which
                        ' is the reverse of imageimport, where the typed argument goes second.
                        ImageReadWrite(tmp(0), "", "")
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments fill both leading slots in typed order. The name is still
                        ' "", so nothing is stored under name_ by this call.
                        ImageReadWrite(tmp(0), tmp(1), "")
                    Else
                        DispContant("ImageExport只接受1-2个参数")
                    End If
                ElseIf comment = "importdata" Then
                    ' ImportData gets the whole argument array, and the filter is in the
                    ' "label|pattern" form used by file-dialog Filter properties.
                    ImportData(tmp, True, "*.Stream|*.Stream")
                    ' Same Enter handling as the plot commands: the key press, if any, is swallowed
                    ' and the newline appended here.
                    If Not e Is Nothing Then
                        e.SuppressKeyPress = True
                    End If
                    ' The newline is appended after ImportData returns, whether or not e was
                    ' Nothing. importdata makes no argument-count check before ImportData receives
                    ' tmp.
                    RichTextBox_math1.AppendText(vbCrLf)
                ElseIf comment = "iloveyou" Then
                    ' iloveyou does not use tmp, so any argument text is accepted and discarded;
                    ' only name_ is passed on.
                    I_Love_You(name_)
                Else
                    ' Setting the flag here, rather than printing an error, lets names that begin
                    ' with this letter but are not listed still reach GetArryData and
                    ' MathCalculate.
                    tmpboolean = True
                End If
            ' The "n" group holds the nonlinear solvers and fitters, confidence intervals, two
            ' normal-distribution commands and the number games. Its fallback Else behaves like
            ' every other group's.
            Case "n"
                If comment = "nlinsolvepso" Then
                    ' Thirteen arguments is the longest nlinsolvepso form. Because slot eight is
                    ' fixed, the worker still receives fourteen value slots: seven typed, the
                    ' fixed "2", then six typed.
                    If tmp.Length = 13 Then
                        ' nlinsolvepso always fixes the eighth parameter at "2" and shifts every
                        ' argument from tmp(7) on one slot to the right. With 13 arguments,
                        ' tmp(12) lands in slot 14. nlinsolvepso2 calls the same routine with True
                        ' and lets the user set that eighth slot. The two variants therefore
                        ' disagree on what the eighth typed argument means.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "2", tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), name_, False)
                    ElseIf tmp.Length = 12 Then
                        ' Twelve arguments leave only slot fourteen at "". tmp(11) lands in slot
                        ' thirteen.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "2", tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), "", name_, False)
                    ElseIf tmp.Length = 11 Then
                        ' Eleven arguments put tmp(7) through tmp(10) into slots nine to twelve,
                        ' "200" into slot thirteen and "" into slot fourteen.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "2", tmp(7), tmp(8), tmp(9), tmp(10), "200", "", name_, False)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments put "1E-14" in slot twelve. The count of typed values
                        ' after the fixed slot decides where the defaults start.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "2", tmp(7), tmp(8), tmp(9), "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments leave slots eleven to fourteen at "10000", "1E-14",
                        ' "200", "".
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "2", tmp(7), tmp(8), "10000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments put tmp(7) into slot nine and "" into slot ten, so the
                        ' eighth typed value never reaches slot eight in this command.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "2", tmp(7), "", "10000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments give "2" in both slot eight (fixed) and slot nine
                        ' (default), followed by "" in slot ten.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "2", "2", "", "10000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments use "0.4" as the seventh slot's default. The fixed "2"
                        ' follows it as usual.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments add "1" as the sixth slot's default.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "1", "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments default slot five to "0".
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), "0", "1", "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments default slots four to seven to "10", "-10", "1" and
                        ' "0.4", in that order.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), "10", "-10", "1", "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 2 Then
                        ' With two arguments the third slot is passed as an empty string, not a
                        ' number. Absence is signalled by "" throughout this routine's defaults.
                        nlinSolvePSO(tmp(0), tmp(1), "", "10", "-10", "1", "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, False)
                    Else
                        ' nlinsolvepso rejects one argument and anything above thirteen. Fourteen
                        ' typed values are accepted only by nlinsolvepso2.
                        DispContant("nlinSolvePSO函数只接受2-13个参数")
                    End If
                ElseIf comment = "nlinprog" Then
                    If tmp.Length = 3 Then
                        ' Three arguments are required. Each extra argument replaces exactly the
                        ' leftmost remaining default, so the typed order must follow the slot
                        ' order.
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), "0.142148214112424", "0.08", "2.5", "1e-7", "400", "3.567", "-0.2", "1e-9", "400", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace the first default, "0.142148214112424", with
                        ' tmp(3). Every other default stays in its slot.
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), tmp(3), "0.08", "2.5", "1e-7", "400", "3.567", "-0.2", "1e-9", "400", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments replace "0.08" as well; slots six to twelve keep "2.5",
                        ' "1e-7", "400", "3.567", "-0.2", "1e-9", "400".
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "2.5", "1e-7", "400", "3.567", "-0.2", "1e-9", "400", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments leave slots seven to twelve at their defaults.
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "1e-7", "400", "3.567", "-0.2", "1e-9", "400", name_)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments replace "1e-7" in slot seven. The two "400" defaults sit
                        ' in slots eight and twelve and are replaced separately.
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "400", "3.567", "-0.2", "1e-9", "400", name_)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments replace the first "400" in slot eight. The second "400"
                        ' in slot twelve stays until all twelve are typed.
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "3.567", "-0.2", "1e-9", "400", name_)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments replace "3.567" in slot nine.
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), "-0.2", "1e-9", "400", name_)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments replace "-0.2" in slot ten.
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "1e-9", "400", name_)
                    ElseIf tmp.Length = 11 Then
                        ' Eleven arguments replace "1e-9"; only slot twelve still has a default.
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), "400", name_)
                    ElseIf tmp.Length = 12 Then
                        ' Twelve arguments fill every PenaltyFunction value slot from the user,
                        ' with no defaults left.
                        PenaltyFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), name_)
                    Else
                        DispContant("nLinprog只接受3-12个参数")
                    End If
                ElseIf comment = "nlinsolvepso2" Then
                    If tmp.Length = 14 Then
                        ' In nlinsolvepso2 every user argument keeps its own position; defaults
                        ' only fill the trailing slots from the right.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), tmp(13), name_, True)
                    ElseIf tmp.Length = 13 Then
                        ' Thirteen arguments leave only slot fourteen at "".
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), "", name_, True)
                    ElseIf tmp.Length = 12 Then
                        ' Twelve arguments put "200" in slot thirteen and "" in slot fourteen, the
                        ' same trailing defaults as nlinsolvepso.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), "200", "", name_, True)
                    ElseIf tmp.Length = 11 Then
                        ' Eleven arguments default slot twelve to "1E-14".
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments default slot eleven to "10000".
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "10000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments put tmp(8) in slot nine and "" in slot ten. nlinsolvepso
                        ' gets the same slot layout from ten typed arguments, because of its fixed
                        ' eighth slot.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), "", "10000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments put tmp(7) into slot eight, the slot nlinsolvepso fixes
                        ' at "2". A typed "5" as eighth argument reaches slot eight here but slot
                        ' nine in nlinsolvepso.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "2", "", "10000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments give the same call as seven-argument nlinsolvepso except
                        ' the final True.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "2", "2", "", "10000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments default slot seven to "0.4" and slots eight and nine to
                        ' "2".
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments add "1" for slot six.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "1", "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments add "0" for slot five.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), tmp(3), "0", "1", "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments add "10" and "-10" for slots four and five.
                        nlinSolvePSO(tmp(0), tmp(1), tmp(2), "10", "-10", "1", "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments give the same values as two-argument nlinsolvepso, with ""
                        ' in slot three. Only the final Boolean differs.
                        nlinSolvePSO(tmp(0), tmp(1), "", "10", "-10", "1", "0.4", "2", "2", "", "10000", "1E-14", "200", "", name_, True)
                    Else
                        ' nlinsolvepso2 accepts up to fourteen arguments because no slot is fixed.
                        DispContant("nlinSolvePSO2函数只接受2-14个参数")
                    End If
                ElseIf comment = "nlinfitpso" Then
                    If tmp.Length = 16 Then
                        ' nlinfitpso fixes the eleventh parameter at "2" and shifts tmp(10) onward
                        ' one slot right. With 16 arguments, tmp(15) lands in slot 17. nlinfitpso2
                        ' (True) exposes that slot, so typed argument 11 means different things in
                        ' the two commands.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "2", tmp(10), tmp(11), tmp(12), tmp(13), tmp(14), tmp(15), name_, False)
                    ElseIf tmp.Length = 15 Then
                        ' Fifteen arguments leave slot seventeen at "". tmp(14) lands in slot
                        ' sixteen because of the fixed eleventh slot.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "2", tmp(10), tmp(11), tmp(12), tmp(13), tmp(14), "", name_, False)
                    ElseIf tmp.Length = 14 Then
                        ' Fourteen arguments put "200" in slot sixteen and "" in slot seventeen.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "2", tmp(10), tmp(11), tmp(12), tmp(13), "200", "", name_, False)
                    ElseIf tmp.Length = 13 Then
                        ' Thirteen arguments default slot fifteen to "1E-14".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "2", tmp(10), tmp(11), tmp(12), "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 12 Then
                        ' Twelve arguments default slot fourteen to "3000". In nlinsolvepso the
                        ' matching slot defaults to "10000" instead.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "2", tmp(10), tmp(11), "3000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 11 Then
                        ' Eleven arguments put tmp(10) in slot twelve and "" in slot thirteen.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "2", tmp(10), "", "3000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments give "2" in slot eleven (fixed) and slot twelve (default).
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "2", "2", "", "3000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments default slot ten to "0.4".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments default slot nine to "1".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "1", "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments default slot eight to "0".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "0", "1", "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments default slots seven and eight to "10" and "-10".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "10", "-10", "1", "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, False)
                    ElseIf tmp.Length = 5 Then
                        ' The fewest arguments accepted is five. The sixth slot then gets "", and
                        ' the defaults after it match those of the longer forms.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "", "10", "-10", "1", "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, False)
                    Else
                        ' nlinfitpso takes five to sixteen arguments. The seventeenth slot can be
                        ' typed only with nlinfitpso2.
                        DispContant("nlinFitPSO函数只接受5-16个参数")
                    End If
                ElseIf comment = "nlinfitpso2" Then
                    If tmp.Length = 17 Then
                        ' Seventeen arguments fill every nlinFitPSO slot in typed order. This is
                        ' the longest argument list in the method.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), tmp(13), tmp(14), tmp(15), tmp(16), name_, True)
                    ElseIf tmp.Length = 16 Then
                        ' Sixteen arguments leave slot seventeen at "".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), tmp(13), tmp(14), tmp(15), "", name_, True)
                    ElseIf tmp.Length = 15 Then
                        ' Fifteen arguments add "200" for slot sixteen.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), tmp(13), tmp(14), "200", "", name_, True)
                    ElseIf tmp.Length = 14 Then
                        ' Fourteen arguments add "1E-14" for slot fifteen.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), tmp(13), "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 13 Then
                        ' Thirteen arguments add "3000" for slot fourteen.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), "3000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 12 Then
                        ' Twelve arguments put tmp(11) into slot twelve and "" into slot thirteen.
                        ' nlinfitpso needs thirteen typed values for the same layout.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), "", "3000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 11 Then
                        ' Eleven arguments put tmp(10) into slot eleven, where nlinfitpso always
                        ' passes "2". Slot twelve then defaults to "2".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), "2", "", "3000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments give the same values as ten-argument nlinfitpso except the
                        ' final True.
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "2", "2", "", "3000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments default slot ten to "0.4".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments default slot nine to "1".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "1", "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments default slot eight to "0".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "0", "1", "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments default slots seven and eight to "10" and "-10".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "10", "-10", "1", "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, True)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments give "" in slot six; slots seven to seventeen hold the
                        ' same defaults as the two-argument nlinsolvepso2 in slots four to
                        ' fourteen, except "3000" where that command has "10000".
                        nlinFitPSO(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "", "10", "-10", "1", "0.4", "2", "2", "", "3000", "1E-14", "200", "", name_, True)
                    Else
                        DispContant("nlinFitPSO2函数只接受5-17个参数")
                    End If
                ElseIf comment = "nlinsolvega" Then
                    If tmp.Length = 13 Then
                        ' nlinsolvega has no fixed slots: typed arguments keep their positions and
                        ' defaults fill from the right, with "" in the last slot.
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), name_)
                    ElseIf tmp.Length = 12 Then
                        ' Twelve arguments leave only slot thirteen at "".
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), "", name_)
                    ElseIf tmp.Length = 11 Then
                        ' Eleven arguments default slot twelve to "1E-15". The PSO commands use
                        ' "1E-14" in their matching position.
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), "1E-15", "", name_)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments default slot eleven to "4000".
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments default slot ten to "200".
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments default slot nine to "-10000".
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments default slot eight to "10000".
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments default slot seven to "0".
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments default slot six to "100".
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "100", "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments default slot five to "0.2".
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), tmp(3), "0.2", "100", "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments default slot four to "0.9".
                        nlinSolveGA(tmp(0), tmp(1), tmp(2), "0.9", "0.2", "100", "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments put "" in slot three, the same empty marker the PSO
                        ' commands use at this position.
                        nlinSolveGA(tmp(0), tmp(1), "", "0.9", "0.2", "100", "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    Else
                        DispContant("nlinSolveGA函数只接受2-13个参数")
                    End If
                ElseIf comment = "nlinfitga" Then
                    If tmp.Length = 16 Then
                        ' nlinfitga follows the same rule as nlinsolvega, with five required
                        ' arguments.
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), tmp(13), tmp(14), tmp(15), name_)
                    ElseIf tmp.Length = 15 Then
                        ' Fifteen arguments leave slot sixteen at "".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), tmp(13), tmp(14), "", name_)
                    ElseIf tmp.Length = 14 Then
                        ' Fourteen arguments default slot fifteen to "1E-15".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), tmp(13), "1E-15", "", name_)
                    ElseIf tmp.Length = 13 Then
                        ' Thirteen arguments default slot fourteen to "4000".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), tmp(12), "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 12 Then
                        ' Twelve arguments default slot thirteen to "200".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), tmp(11), "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 11 Then
                        ' Eleven arguments default slot twelve to "-10000".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments default slot eleven to "10000".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments default slot ten to "0".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments default slot nine to "100".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "100", "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments default slot eight to "0.2".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "0.2", "100", "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments default slot seven to "0.9".
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "0.9", "0.2", "100", "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments give "" in slot six. Slots seven to sixteen then hold the
                        ' same values as nlinSolveGA's slots four to thirteen in its two-argument
                        ' form, shifted three slots right.
                        nlinFitGA(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "", "0.9", "0.2", "100", "0", "10000", "-10000", "200", "4000", "1E-15", "", name_)
                    Else
                        DispContant("nlinFitGA函数只接受5-16个参数")
                    End If
                ElseIf comment = "nlinfit" Then
                    If tmp.Length = 5 Then
                        ' Five arguments are required. The sixth slot defaults to "" and the rest
                        ' to "0", "1e-8", "3000".
                        NewtonRapsonFit(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "", "0", "1e-8", "3000", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments replace the "" in slot six; "0", "1e-8" and "3000" remain.
                        NewtonRapsonFit(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "0", "1e-8", "3000", name_)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments replace "0" in slot seven.
                        NewtonRapsonFit(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "1e-8", "3000", name_)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments replace "1e-8" in slot eight.
                        NewtonRapsonFit(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "3000", name_)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments fill every NewtonRapsonFit slot, with "3000" replaced by
                        ' tmp(8).
                        NewtonRapsonFit(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), name_)
                    Else
                        DispContant("nlinFit只接受5-9个参数")
                    End If
                ElseIf comment = "nlinfitlm" Then
                    If tmp.Length = 9 Then
                        ' Four arguments are required. The fifth slot defaults to "", followed by
                        ' "0", "5000", "1e-12", "2.5".
                        nlinFitLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), name_)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments leave only the ninth slot at "2.5".
                        nlinFitLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "2.5", name_)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments default slots eight and nine to "1e-12" and "2.5".
                        nlinFitLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "1e-12", "2.5", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments default slot seven to "5000".
                        nlinFitLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "5000", "1e-12", "2.5", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments default slot six to "0".
                        nlinFitLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "0", "5000", "1e-12", "2.5", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments put "" in slot five. This is the shortest accepted
                        ' nlinfitlm form.
                        nlinFitLM(tmp(0), tmp(1), tmp(2), tmp(3), "", "0", "5000", "1e-12", "2.5", name_)
                    Else
                        DispContant("nlinFitLM只接受4-9个参数")
                    End If
                ElseIf comment = "nlinsolvedt4" Then
                    If tmp.Length = 6 Then
                        ' NonlinArryLM modes: -1 dt4, 0 lm, -2 lm2, 1 bfs, 2 bsm. The seventh slot
                        ' is fixed at "1" except where lm2 takes it from the user.
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "1", name_, -1)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments default slot six to "3000" and keep the fixed "1" in slot
                        ' seven.
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "3000", "1", name_, -1)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments default slot five to "1e-8".
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), "1e-8", "3000", "1", name_, -1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments default slot four to "0".
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), "0", "1e-8", "3000", "1", name_, -1)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments put "" in slot three, followed by "0", "1e-8", "3000" and
                        ' the fixed "1".
                        NonlinArryLM(tmp(0), tmp(1), "", "0", "1e-8", "3000", "1", name_, -1)
                    Else
                        DispContant("nlinSolveDT4只接受2-6个参数")
                    End If
                ElseIf comment = "nlinsolvelm" Then
                    If tmp.Length = 6 Then
                        ' nlinsolvelm passes the same slots and defaults as nlinsolvedt4 for each
                        ' count. Only the mode value 0 differs.
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "1", name_, 0)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments default slot six to "3000".
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "3000", "1", name_, 0)
                    ElseIf tmp.Length = 4 Then
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), "1e-8", "3000", "1", name_, 0)
                    ElseIf tmp.Length = 3 Then
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), "0", "1e-8", "3000", "1", name_, 0)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments give the same value list as two-argument nlinsolvedt4.
                        NonlinArryLM(tmp(0), tmp(1), "", "0", "1e-8", "3000", "1", name_, 0)
                    Else
                        DispContant("nlinSolveLM只接受2-6个参数")
                    End If
                ElseIf comment = "nlinsolvelm2" Then
                    If tmp.Length = 7 Then
                        ' Seven arguments let the user set the seventh slot, which every other
                        ' NonlinArryLM command fixes at "1".
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), name_, -2)
                    ElseIf tmp.Length = 6 Then
                        ' With six arguments the seventh slot gets "2.5", while five or fewer give
                        ' it "1". Adding the sixth argument therefore changes the seventh slot's
                        ' value too.
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "2.5", name_, -2)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments give the same slots as five-argument nlinsolvelm, with
                        ' mode -2.
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "3000", "1", name_, -2)
                    ElseIf tmp.Length = 4 Then
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), tmp(3), "1e-8", "3000", "1", name_, -2)
                    ElseIf tmp.Length = 3 Then
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), "0", "1e-8", "3000", "1", name_, -2)
                    ElseIf tmp.Length = 2 Then
                        NonlinArryLM(tmp(0), tmp(1), "", "0", "1e-8", "3000", "1", name_, -2)
                    Else
                        DispContant("nlinSolveLM2只接受2-7个参数")
                    End If
                ElseIf comment = "nlinsolvebfs" Then
                    If tmp.Length = 5 Then
                        ' bfs and bsm fix the fourth slot at "5", so the user's fourth argument
                        ' fills the fifth slot.
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), "5", tmp(3), tmp(4), "1", name_, 1)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments put tmp(3) into slot five and default slot six to "3000".
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), "5", tmp(3), "3000", "1", name_, 1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments default slots five and six to "1e-8" and "3000" after
                        ' the fixed "5".
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), "5", "1e-8", "3000", "1", name_, 1)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments put "" in slot three, the same as the LM commands.
                        NonlinArryLM(tmp(0), tmp(1), "", "5", "1e-8", "3000", "1", name_, 1)
                    Else
                        DispContant("nlinsolveBFS只接受2-5个参数")
                    End If
                ElseIf comment = "nlinsolvebsm" Then
                    If tmp.Length = 5 Then
                        ' nlinsolvebsm uses the same slot layout and fixed "5" as nlinsolvebfs.
                        ' Only the mode value 2 differs.
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), "5", tmp(3), tmp(4), "1", name_, 2)
                    ElseIf tmp.Length = 4 Then
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), "5", tmp(3), "3000", "1", name_, 2)
                    ElseIf tmp.Length = 3 Then
                        NonlinArryLM(tmp(0), tmp(1), tmp(2), "5", "1e-8", "3000", "1", name_, 2)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments give the same value list as two-argument nlinsolvebfs.
                        NonlinArryLM(tmp(0), tmp(1), "", "5", "1e-8", "3000", "1", name_, 2)
                    Else
                        DispContant("nlinsolveBSM只接受2-5个参数")
                    End If
                ElseIf comment = "normalconfidenceinterval" Then
                    If tmp.Length = 2 Then
                        ' With three arguments tmp(2) moves to the second slot and tmp(1) to the
                        ' third, and the mode changes to 2. The two-argument form uses "1" and
                        ' mode 1.
                        ConfidenceInterval(tmp(0), "1", tmp(1), name_, 1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments swap the last two. "a,b,c" gives
                        ' ConfidenceInterval("a","c","b",name_,2).
                        ConfidenceInterval(tmp(0), tmp(2), tmp(1), name_, 2)
                    Else
                        DispContant("NormalConfidenceInterval函数只接受2-3个参数")
                    End If
                ElseIf comment = "normalconfidenceinterval2" Then
                    If tmp.Length = 3 Then
                        ' Only three or five arguments are valid. Five arguments put tmp(3) and
                        ' tmp(4) into slots 3 and 4 and move tmp(2) to slot 5, with mode 2.
                        DoubleConfidenceInterval(tmp(0), tmp(1), "1", "1", tmp(2), name_, 1)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments "a,b,c,d,e" give
                        ' DoubleConfidenceInterval("a","b","d","e","c",name_,2). The third typed
                        ' value moves to the last slot.
                        DoubleConfidenceInterval(tmp(0), tmp(1), tmp(3), tmp(4), tmp(2), name_, 2)
                    Else
                        DispContant("NormalConfidenceInterval2函数只接受3、5个参数")
                    End If
                ElseIf comment = "normaldistribution" Then
                    If tmp.Length = 1 Then
                        ' normaldistribution fixes the first two Beta slots at "1" and passes the
                        ' single typed value in the third.
                        Beta("1", "1", tmp(0), name_, 4)
                    Else
                        DispContant("NormalDistribution只接受1个参数")
                    End If
                ElseIf comment = "nordisp" Then
                    If tmp.Length = 1 Then
                        ' nordisp has the same shape as normaldistribution, with mode 5.
                        Beta("1", "1", tmp(0), name_, 5)
                    Else
                        DispContant("Nordisp只接受1个参数")
                    End If
                ElseIf comment = "numbergame" Then
                    If tmp.Length = 2 Then
                        ' FillNumberGame modes: 1 numbergame, 2 numbergame2, -1 numbergame4, -2
                        ' numbergame8. All share the defaults "210" and "1e-8".
                        FillNumberGame(tmp(0), tmp(1), "210", "1e-8", name_, 1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "210" with tmp(2).
                        FillNumberGame(tmp(0), tmp(1), tmp(2), "1e-8", name_, 1)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "1e-8" as well. All four number-game commands map
                        ' the same counts to the same slots.
                        FillNumberGame(tmp(0), tmp(1), tmp(2), tmp(3), name_, 1)
                    Else
                        DispContant("numbergame只接受2-4个参数")
                    End If
                ElseIf comment = "numbergame2" Then
                    If tmp.Length = 2 Then
                        ' numbergame2 differs from numbergame only in the mode value 2.
                        FillNumberGame(tmp(0), tmp(1), "210", "1e-8", name_, 2)
                    ElseIf tmp.Length = 3 Then
                        FillNumberGame(tmp(0), tmp(1), tmp(2), "1e-8", name_, 2)
                    ElseIf tmp.Length = 4 Then
                        FillNumberGame(tmp(0), tmp(1), tmp(2), tmp(3), name_, 2)
                    Else
                        DispContant("numbergame2只接受2-4个参数")
                    End If
                ElseIf comment = "numbergame4" Then
                    If tmp.Length = 2 Then
                        ' numbergame4 uses mode -1 with the same slot layout.
                        FillNumberGame(tmp(0), tmp(1), "210", "1e-8", name_, -1)
                    ElseIf tmp.Length = 3 Then
                        FillNumberGame(tmp(0), tmp(1), tmp(2), "1e-8", name_, -1)
                    ElseIf tmp.Length = 4 Then
                        FillNumberGame(tmp(0), tmp(1), tmp(2), tmp(3), name_, -1)
                    Else
                        DispContant("numbergame4只接受2-4个参数")
                    End If
                ElseIf comment = "numbergame8" Then
                    If tmp.Length = 2 Then
                        ' numbergame8 uses mode -2 with the same slot layout.
                        FillNumberGame(tmp(0), tmp(1), "210", "1e-8", name_, -2)
                    ElseIf tmp.Length = 3 Then
                        FillNumberGame(tmp(0), tmp(1), tmp(2), "1e-8", name_, -2)
                    ElseIf tmp.Length = 4 Then
                        FillNumberGame(tmp(0), tmp(1), tmp(2), tmp(3), name_, -2)
                    Else
                        DispContant("numbergame8只接受2-4个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "l" group holds linprog, linreg, laplaciandistribution and loop.
            Case "l"
                If comment = "linprog" Then
                    If tmp.Length = 5 Then
                        ' The user's third and fourth arguments reach LinProg swapped: tmp(3)
                        ' fills the third slot and tmp(2) the fourth. The three-argument form
                        ' passes "" in the third slot and "1" in the fifth.
                        LinProg(tmp(0), tmp(1), tmp(3), tmp(2), tmp(4), name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put "" in slot three, tmp(2) in slot four and "1" in
                        ' slot five. "c,A,b" gives LinProg("c","A","","b","1",name_).
                        LinProg(tmp(0), tmp(1), "", tmp(2), "1", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments put tmp(3) in slot three and tmp(2) in slot four, so the
                        ' optional fourth typed value fills the slot before the third.
                        LinProg(tmp(0), tmp(1), tmp(3), tmp(2), "1", name_)
                    Else
                        DispContant("Linprog只接受3-5个参数")
                    End If
                ElseIf comment = "linreg" Then
                    If tmp.Length > 1 Then
                        ' linreg takes the whole array, so any number of series of two or more is
                        ' passed unchanged.
                        linreg(tmp, name_)
                    Else
                        DispContant("linreg接收的参数个数不得少于2个.")
                    End If
                ElseIf comment = "laplaciandistribution" Then
                    If tmp.Length = 3 Then
                        ' laplaciandistribution moves the first typed value to the third slot.
                        ' "x,m,b" gives Beta("m","b","x",name_,3).
                        Beta(tmp(1), tmp(2), tmp(0), name_, 3)
                    Else
                        DispContant("LaplacianDistribution只接受3个参数")
                    End If
                ElseIf comment = "loop" Then
                    ' loop accepts exactly two arguments and, unlike most commands here, checks
                    ' the count first and rejects in the If branch.
                    If tmp.Length <> 2 Then
                        DispContant("Loop只接收2个参数")
                    Else
                        ' LoopRun, die, matlab, getcode and runcode get no name_.
                        LoopRun(tmp(0), tmp(1))
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "m" group holds meshgrid, minrosenbrock, matlab, mechmoi and mod.
            Case "m"
                If comment = "meshgrid" Then
                    If tmp.Length = 1 Then
                        ' Meshgrid takes one range string, so two or three arguments are joined
                        ' back with ":". Example: (0,1,10) becomes "0:1:10".
                        Meshgrid(tmp(0), name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments "0,10" become the single range "0:10".
                        Meshgrid(tmp(0) & ":" & tmp(1), name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments are joined in typed order, so "0,0.5,10" gives
                        ' "0:0.5:10".
                        Meshgrid(tmp(0) & ":" & tmp(1) & ":" & tmp(2), name_)
                    Else
                        DispContant("meshgrid只接受1-3个参数")
                    End If
                ElseIf comment = "minrosenbrock" Then
                    If tmp.Length = 2 Then
                        ' Only the first two are required. "0", "3.56", "-0.1", "1e-6", "1000" are
                        ' replaced left to right.
                        RosenbrockLmit(tmp(0), tmp(1), "0", "3.56", "-0.1", "1e-6", "1000", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "0" in slot three.
                        RosenbrockLmit(tmp(0), tmp(1), tmp(2), "3.56", "-0.1", "1e-6", "1000", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "3.56" in slot four.
                        RosenbrockLmit(tmp(0), tmp(1), tmp(2), tmp(3), "-0.1", "1e-6", "1000", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments replace "-0.1" in slot five.
                        RosenbrockLmit(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "1e-6", "1000", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments replace "1e-6" in slot six.
                        RosenbrockLmit(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "1000", name_)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments fill every RosenbrockLmit slot from the user.
                        RosenbrockLmit(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), name_)
                    Else
                        DispContant("minrosenbrock只接受2-7个参数")
                    End If
                ElseIf comment = "matlab" Then
                    If tmp.Length = 1 Then
                        ' matlab passes its single argument alone, with no name_, to
                        ' MatlabONorOFF.
                        MatlabONorOFF(tmp(0))
                    Else
                        DispContant("matlab命令只接受1个参数")
                    End If
                ElseIf comment = "mechmoi" Then
                    If tmp.Length = 2 Then
                        ' Momentofinertia mode 9 is mechmoi and mode 2 is pgcent. Missing slots
                        ' are "".
                        Momentofinertia(tmp(0), tmp(1), "", "", name_, 9)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments pass straight through. Three are rejected, because only
                        ' the two- and four-argument forms exist.
                        Momentofinertia(tmp(0), tmp(1), tmp(2), tmp(3), name_, 9)
                    Else
                        DispContant("mechmoi函数只接收2、4个参数")
                    End If
                ElseIf comment = "mod" Then
                    If tmp.Length = 2 Then
                        ' mod passes exactly two arguments to ModMatrix in typed order.
                        ModMatrix(tmp(0), tmp(1), name_)
                    Else
                        DispContant("mod函数只接收2个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "p" group holds the plots, polynomial commands, pgcent, pluralrun and
            ' poissondistribution.
            Case "p"
                If comment = "plot3" Then
                    ' e may be Nothing here. When it is not, suppressing the key stops Enter from
                    ' reaching the RichTextBox, and the newline is appended by hand after the
                    ' plot call, so that a message of Plot3D ends with it too. cloud, contour and
                    ' surf follow the same steps.
                    If Not e Is Nothing Then
                        ' Suppressing the key stops the Enter from reaching the control, so the
                        ' only newline after the plot call is the one appended below.
                        e.SuppressKeyPress = True
                    End If
                    ' Plot3D receives the whole argument array without a count check. Modes: 0
                    ' plot3, 1 cloud, 2 surf, 4 contour.
                    Plot3D(tmp, 0)
                    RichTextBox_math1.AppendText(vbCrLf)
                ElseIf comment = "polyfit" Then
                    ' polyfit needs at least two arguments. The missing third and fourth become
                    ' "2" and "0".
                    If tmp.Length = 2 Then
                        ' PolyFit_Call defaults: third "2", fourth "0".
                        PolyFit_Call(tmp(0), tmp(1), "2", "0", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "2" and keep "0".
                        PolyFit_Call(tmp(0), tmp(1), tmp(2), "0", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments fill every PolyFit_Call value slot.
                        PolyFit_Call(tmp(0), tmp(1), tmp(2), tmp(3), name_)
                    Else
                        DispContant("polyfit函数只接受2-4个参数")
                    End If
                ElseIf comment = "plotimplicit2" Then
                    If tmp.Length = 1 Then
                        ' ImplicitFunction mode 2 is plotimplicit2 and mode 3 plotimplicit3.
                        ' Unused slots are "".
                        ImplicitFunction(tmp(0), "-10", "10", "100", "", "", "", "", "", "", "0", 2)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "-10" in slot two; "10", "100" and the trailing
                        ' "0" remain.
                        ImplicitFunction(tmp(0), tmp(1), "10", "100", "", "", "", "", "", "", "0", 2)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "10" in slot three.
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), "100", "", "", "", "", "", "", "0", 2)
                    ElseIf tmp.Length = 4 Then
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), "", "", "", "", "", "", "", 2)
                    ElseIf tmp.Length = 5 Then
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "", "", "", "", "", "", 2)
                    ElseIf tmp.Length = 6 Then
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "", "", "", "", "", 2)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments fill slots one to seven; slots eight to eleven are "".
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "", "", "", "", 2)
                    Else
                        DispContant("PlotImplicit2只接受1-7个参数")
                    End If
                    ' The key handling runs after ImplicitFunction, unlike the plot3 family. It
                    ' also moves the caret to the end so the next input starts below the output.
                    If Not e Is Nothing Then
                        ' Unlike the plot3 group, this block appends the newline only when e is
                        ' present.
                        e.SuppressKeyPress = True
                        RichTextBox_math1.AppendText(vbCrLf)
                        RichTextBox_math1.SelectionStart = RichTextBox_math1.TextLength
                    End If
                ElseIf comment = "plotimplicit3" Then
                    If tmp.Length = 1 Then
                        ' The one-argument plotimplicit3 passes "10" in slot four, where
                        ' plotimplicit2 passes "100".
                        ImplicitFunction(tmp(0), "-10", "10", "10", "", "", "", "", "", "", "0", 3)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "-10" in slot two.
                        ImplicitFunction(tmp(0), tmp(1), "10", "10", "", "", "", "", "", "", "0", 3)
                    ElseIf tmp.Length = 3 Then
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), "10", "", "", "", "", "", "", "0", 3)
                    ElseIf tmp.Length = 4 Then
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), "", "", "", "", "", "", "0", 3)
                    ElseIf tmp.Length = 5 Then
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "", "", "", "", "", "0", 3)
                    ElseIf tmp.Length = 6 Then
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "", "", "", "", "0", 3)
                    ElseIf tmp.Length = 7 Then
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "", "", "", "0", 3)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments leave slots nine and ten "" and slot eleven "0".
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "", "", "0", 3)
                    ElseIf tmp.Length = 9 Then
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), "", "0", 3)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments leave only slot eleven at "0".
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "0", 3)
                    ElseIf tmp.Length = 11 Then
                        ' Eleven arguments fill every ImplicitFunction value slot. plotimplicit2
                        ' stops at seven.
                        ImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), 3)
                    Else
                        DispContant("PlotImplicit3只接受1-11个参数")
                    End If
                    ' The same key handling follows the plotimplicit3 call, after any
                    ' argument-count message.
                    If Not e Is Nothing Then
                        e.SuppressKeyPress = True
                        RichTextBox_math1.AppendText(vbCrLf)
                        RichTextBox_math1.SelectionStart = RichTextBox_math1.TextLength
                    End If
                ElseIf comment = "polyeig" Then
                    If tmp.Length = 1 Then
                        ' One argument uses "x" as Polyeig's variable.
                        Polyeig(tmp(0), "x", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass the variable as typed.
                        Polyeig(tmp(0), tmp(1), name_)
                    End If
                ElseIf comment = "polyroot" Then
                    If tmp.Length = 1 Then
                        ' polyroot uses "x" as the variable when only the polynomial is given.
                        Poly4Solve_(tmp(0), "x", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass the variable as typed to Poly4Solve_.
                        Poly4Solve_(tmp(0), tmp(1), name_)
                    Else
                        DispContant("Polyroot函数只接收1-2个参数.")
                    End If
                ElseIf comment = "polyroots" Then
                    If tmp.Length = 1 Then
                        ' polyroots and polyroots2 differ only in the Boolean passed.
                        PolyRoots(tmp(0), "x", False, name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass the variable with False.
                        PolyRoots(tmp(0), tmp(1), False, name_)
                    Else
                        DispContant("polyroots函数只接受1-2个参数")
                    End If
                ElseIf comment = "polyroots2" Then
                    If tmp.Length = 1 Then
                        ' polyroots2 uses the same defaults as polyroots, with True.
                        PolyRoots(tmp(0), "x", True, name_)
                    ElseIf tmp.Length = 2 Then
                        PolyRoots(tmp(0), tmp(1), True, name_)
                    Else
                        DispContant("polyroots2函数只接受1-2个参数")
                    End If
                ElseIf comment = "polyvalue" Then
                    If tmp.Length = 2 Then
                        ' Two arguments put "x" in slot three. "p,2" gives
                        ' PolyValue("p","2","x",name_).
                        PolyValue(tmp(0), tmp(1), "x", name_)
                    ElseIf tmp.Length = 3 Then
                        ' With three arguments tmp(2) moves to the second slot and tmp(1) to the
                        ' third. Only the two-argument form uses the default third value "x".
                        PolyValue(tmp(0), tmp(2), tmp(1), name_)
                    Else
                        DispContant("polyvalue函数只接收2-3个参数")
                    End If
                ElseIf comment = "pgcent" Then
                    If tmp.Length = 2 Then
                        ' pgcent passes two arguments and "" for slots three and four, with mode
                        ' 2.
                        Momentofinertia(tmp(0), tmp(1), "", "", name_, 2)
                    Else
                        DispContant("pgcent只接受2个参数")
                    End If
                ElseIf comment = "pluralrun" Then
                    If tmp.Length > 1 Then
                        ' pluralrun passes the whole array, so any count of two or more reaches
                        ' PluralRun.
                        PluralRun(tmp, name_)
                    Else
                        DispContant("PluralRun接收的参数必须是2个或者2个以上")
                    End If
                ElseIf comment = "polyadd" Then
                    If tmp.Length = 2 Then
                        ' PolyRun op codes: 1 add, 2 sub, 3 mul, 4 div, 5 mod, 6 factors. All need
                        ' exactly two polynomials.
                        PolyRun(tmp(0), tmp(1), 1, name_)
                    End If
                ElseIf comment = "polysub" Then
                    If tmp.Length = 2 Then
                        ' polysub passes two polynomials with op 2.
                        PolyRun(tmp(0), tmp(1), 2, name_)
                    End If
                ElseIf comment = "polychebyshevt" Then
                    If tmp.Length = 1 Then
                        ' PolyGet family codes, passed as strings: 1 laguerre, 2 legendre, 3
                        ' chebyshev T, 4 hermite, 5 chebyshev U, 6 fibonacci, 7 bernoulli, 8
                        ' lucas, 9 spread, 10 touchard, 11 pell, 12 rook, 13 euler, 20 bell, 21
                        ' bessel. A missing second argument is passed as "".
                        PolyGet(tmp(0), "", "3", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace the "" in slot two with tmp(1). The family code
                        ' "3" stays.
                        PolyGet(tmp(0), tmp(1), "3", name_)
                    Else
                        DispContant("PolyChebyshevT函数只接受1-2个参数")

                    End If
                ElseIf comment = "polylaguerre2" Then
                    If tmp.Length = 2 Then
                        ' PolyGet2 takes an integer mode instead of a string code: -1 laguerre2, 1
                        ' gegenbauer, 2 dickson D, 3 dickson E. A missing third argument is "".
                        PolyGet2(tmp(0), tmp(1), "", name_, -1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace the "" in slot three.
                        PolyGet2(tmp(0), tmp(1), tmp(2), name_, -1)
                    Else
                        DispContant("广义拉盖尔多项式函数PolyLaguerre2函数只接受2-3个参数")
                    End If
                ElseIf comment = "polygegenbauer" Then
                    If tmp.Length = 2 Then
                        ' polygegenbauer uses mode 1 with the same two/three-argument layout as
                        ' polylaguerre2.
                        PolyGet2(tmp(0), tmp(1), "", name_, 1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments fill all three value slots.
                        PolyGet2(tmp(0), tmp(1), tmp(2), name_, 1)
                    Else
                        DispContant("PolyGegenbauer函数只接受2-3个参数")
                    End If
                ElseIf comment = "polydicksond" Then
                    If tmp.Length = 2 Then
                        ' polydicksond uses mode 2.
                        PolyGet2(tmp(0), tmp(1), "", name_, 2)
                    ElseIf tmp.Length = 3 Then
                        PolyGet2(tmp(0), tmp(1), tmp(2), name_, 2)
                    Else
                        DispContant("PolyDicksonD函数只接受2-3个参数")
                    End If
                ElseIf comment = "polydicksone" Then
                    If tmp.Length = 2 Then
                        ' polydicksone uses mode 3.
                        PolyGet2(tmp(0), tmp(1), "", name_, 3)
                    ElseIf tmp.Length = 3 Then
                        PolyGet2(tmp(0), tmp(1), tmp(2), name_, 3)
                    Else
                        DispContant("PolyDicksonE函数只接受2-3个参数")
                    End If
                ElseIf comment = "polyfibonacci" Then
                    If tmp.Length = 1 Then
                        ' polyfibonacci passes family code "6" with "" as the missing second
                        ' argument.
                        PolyGet(tmp(0), "", "6", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "6", name_)
                    Else
                        DispContant("PolyFibonacci函数只接受1-2个参数")
                    End If
                ElseIf comment = "polypell" Then
                    If tmp.Length = 1 Then
                        ' polypell passes family code "11".
                        PolyGet(tmp(0), "", "11", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "11", name_)
                    Else
                        DispContant("PolyPell函数只接受1-2个参数")
                    End If
                ElseIf comment = "polyrook" Then
                    If tmp.Length = 1 Then
                        ' polyrook passes family code "12".
                        PolyGet(tmp(0), "", "12", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "12", name_)
                    Else
                        DispContant("PolyRook函数只接受1-2个参数")
                    End If
                ElseIf comment = "polylaguerre" Then
                    If tmp.Length = 1 Then
                        ' polylaguerre passes family code "1".
                        PolyGet(tmp(0), "", "1", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "1", name_)
                    Else
                        DispContant("PolyLaguerre函数只接受1-2个参数")
                    End If
                ElseIf comment = "polylegendre" Then
                    If tmp.Length = 1 Then
                        ' polylegendre passes family code "2".
                        PolyGet(tmp(0), "", "2", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "2", name_)
                    Else
                        DispContant("PolyLegendre函数只接受1-2个参数")
                    End If
                ElseIf comment = "polyeuler" Then
                    If tmp.Length = 1 Then
                        ' polyeuler passes family code "13".
                        PolyGet(tmp(0), "", "13", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "13", name_)
                    Else
                        DispContant("PolyEuler函数只接受1-2个参数")
                    End If
                ElseIf comment = "polybell" Then
                    If tmp.Length = 1 Then
                        ' polybell passes family code "20".
                        PolyGet(tmp(0), "", "20", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "20", name_)
                    Else
                        DispContant("PolyBell函数只接受1-2个参数")
                    End If
                ElseIf comment = "polytouchard" Then
                    If tmp.Length = 1 Then
                        ' polytouchard passes family code "10".
                        PolyGet(tmp(0), "", "10", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "10", name_)
                    Else
                        DispContant("PolyTouchard函数只接受1-2个参数")
                    End If
                ElseIf comment = "polylucas" Then
                    If tmp.Length = 1 Then
                        ' polylucas passes family code "8".
                        PolyGet(tmp(0), "", "8", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "8", name_)
                    Else
                        DispContant("PolyLucas函数只接受1-2个参数")
                    End If
                ElseIf comment = "polyhermite" Then
                    If tmp.Length = 1 Then
                        ' polyhermite passes family code "4".
                        PolyGet(tmp(0), "", "4", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "4", name_)
                    Else
                        DispContant("PolyHermite函数只接受1-2个参数")
                    End If
                ElseIf comment = "polyspread" Then
                    If tmp.Length = 1 Then
                        ' polyspread passes family code "9".
                        PolyGet(tmp(0), "", "9", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "9", name_)
                    Else
                        DispContant("PolySpread函数只接受1-2个参数")
                    End If
                ElseIf comment = "polychebyshevu" Then
                    If tmp.Length = 1 Then
                        ' polychebyshevu passes family code "5".
                        PolyGet(tmp(0), "", "5", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "5", name_)
                    Else
                        DispContant("PolyChebyshevU函数只接受1-2个参数")
                    End If
                ElseIf comment = "polybernoulli" Then
                    If tmp.Length = 1 Then
                        ' polybernoulli passes family code "7".
                        PolyGet(tmp(0), "", "7", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "7", name_)
                    Else
                        DispContant("PolyBernoulli函数只接受1-2个参数")
                    End If
                ElseIf comment = "poissondistribution" Then
                    If tmp.Length = 2 Then
                        ' poissondistribution keeps typed order and uses mode 5.
                        GammaOrErf(tmp(0), tmp(1), name_, 5)
                    Else
                        DispContant("PoissonDistribution只接受2个参数")
                    End If
                ElseIf comment = "polybessel" Then
                    If tmp.Length = 1 Then
                        ' polybessel passes family code "21".
                        PolyGet(tmp(0), "", "21", name_)
                    ElseIf tmp.Length = 2 Then
                        PolyGet(tmp(0), tmp(1), "21", name_)
                    Else
                        DispContant("PolyBessel函数只接受1-2个参数")
                    End If
                ElseIf comment = "polymul" Then
                    If tmp.Length = 2 Then
                        ' polymul passes op 3.
                        PolyRun(tmp(0), tmp(1), 3, name_)
                    End If
                ElseIf comment = "polydiv" Then
                    If tmp.Length = 2 Then
                        ' polydiv passes op 4.
                        PolyRun(tmp(0), tmp(1), 4, name_)
                    End If
                ElseIf comment = "polymod" Then
                    If tmp.Length = 2 Then
                        ' polymod passes op 5.
                        PolyRun(tmp(0), tmp(1), 5, name_)
                    End If
                ElseIf comment = "polyfactors" Then
                    If tmp.Length = 2 Then
                        ' polyfactors passes op 6.
                        PolyRun(tmp(0), tmp(1), 6, name_)
                    End If
                ElseIf comment = "polysturm" Then
                    If tmp.Length = 2 Then
                        ' With two arguments "x" is inserted as the second slot, so the user's
                        ' second argument moves to the third.
                        PolySturm_(tmp(0), "x", tmp(1), name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments pass the variable second as typed.
                        PolySturm_(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("polysturm函数接受2-3个参数")
                    End If
                ElseIf comment = "polycreate" Then
                    If tmp.Length = 2 Then
                        ' Without a second argument PolyCreate gets "4".
                        PolyCreate(tmp(0), tmp(1), name_)
                    ElseIf tmp.Length = 1 Then
                        ' One argument uses "4" as PolyCreate's second value.
                        PolyCreate(tmp(0), "4", name_)
                    Else
                        DispContant("polycreate函数接受1-2个参数")
                    End If
                ElseIf comment = "polymatrix" Then
                    If tmp.Length = 1 Then
                        ' polymatrix defaults its variable to "x".
                        PolySymToMatrix(tmp(0), "x", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass the variable as typed.
                        PolySymToMatrix(tmp(0), tmp(1), name_)
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "s" group holds the surface plot, sort, save, symbolic commands, root finders,
            ' sparse solvers, sequences and conversions.
            Case "s"
                If comment = "surf" Then
                    If Not e Is Nothing Then
                        e.SuppressKeyPress = True
                    End If
                    ' surf passes mode 2 with the whole argument array.
                    Plot3D(tmp, 2) 'surf('4*sin(x)*sin(y)',0,5,-4,4);
                    RichTextBox_math1.AppendText(vbCrLf)
                ElseIf comment = "sort" Then
                    ' sort passes the whole array with no count check.
                    SortNumber(tmp, name_)
                ElseIf comment = "save" Then
                    ' save passes the whole array and no name_.
                    SaveData(tmp)
                ElseIf comment = "symexpressionderivation" Then
                    If tmp.Length = 1 Then 'symderivation('x^5+x^2',x);
                        ' A missing third argument is passed as "".
                        Diffs(tmp(0), "x", "", name_)
                    ElseIf tmp.Length = 2 Then 'symderivation('x^5+x^2',x);
                        ' Two arguments pass the variable as typed and "" in slot three.
                        Diffs(tmp(0), tmp(1), "", name_)
                    ElseIf tmp.Length = 3 Then 'symderivation('x^5+x^2',x,1);
                        ' Three arguments fill all three Diffs slots.
                        Diffs(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("symexpressionderivation只接受1-3个参数")
                    End If
                ElseIf comment = "symexpressionderivation2" Then
                    If tmp.Length = 1 Then
                        ' Diffn's variable goes in the third slot with "1" second, the reverse of
                        ' symexpressionderivation, where the variable is second.
                        Diffn(tmp(0), "1", "x", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "1" in slot two and keep "x" as variable.
                        Diffn(tmp(0), tmp(1), "x", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments pass the variable third, as typed.
                        Diffn(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("SymExpressionDerivation2只接受1-3个参数")
                    End If
                ElseIf comment = "symexpressionsimplif" Then
                    If tmp.Length = 1 Then
                        ' symexpressionsimplif passes its single argument to Simple.
                        Simple(tmp(0), name_)
                    Else
                        DispContant("SymExpressionSimplif只接收一个参数.")
                    End If
                ElseIf comment = "seq" Then 'seq('sin(x)',0,10);
                    If tmp.Length = 2 Then 'seq('sin(x)',0,10);
                        ' With four arguments only the presence of the fourth counts: it turns the
                        ' last parameter from Nothing into "1". tmp(3) itself is never passed.
                        sequence(tmp(0), tmp(1), "10", name_, Nothing)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "10" in slot three and still pass Nothing last.
                        sequence(tmp(0), tmp(1), tmp(2), name_, Nothing)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments pass "1" last.
                        sequence(tmp(0), tmp(1), tmp(2), name_, "1")
                    Else
                        DispContant("seq只接受2-4个参数")
                    End If
                ElseIf comment = "solverootaitken" Then
                    If tmp.Length = 1 Then
                        ' The variable is typed fifth but goes into the second slot; earlier
                        ' arguments keep their slots.
                        Aitken(tmp(0), "x", "0.3452424", "1e-6", "1000", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "0.3452424" with tmp(1).
                        Aitken(tmp(0), "x", tmp(1), "1e-6", "1000", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "1e-6" too.
                        Aitken(tmp(0), "x", tmp(1), tmp(2), "1000", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "1000" too; the variable stays "x".
                        Aitken(tmp(0), "x", tmp(1), tmp(2), tmp(3), name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments "f,1,1e-9,500,t" give
                        ' Aitken("f","t","1","1e-9","500",name_).
                        Aitken(tmp(0), tmp(4), tmp(1), tmp(2), tmp(3), name_)
                    Else
                        DispContant("SolveRootAitken只接受1-5个参数")
                    End If
                ElseIf comment = "solverootnewton" Then
                    If tmp.Length = 1 Then
                        ' solverootnewton takes the variable second as typed. In solverootaitken
                        ' it is typed last.
                        Root(tmp(0), "x", "0.12543446234234", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments keep the starting default "0.12543446234234".
                        Root(tmp(0), tmp(1), "0.12543446234234", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace that default with tmp(2).
                        Root(tmp(0), tmp(1), tmp(2), "1e-8", "1000", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "1e-8" too.
                        Root(tmp(0), tmp(1), tmp(2), tmp(3), "1000", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments fill every Root slot.
                        Root(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("SolveRootNewton函数只接受1-5个参数")
                    End If
                ElseIf comment = "spsolveequationcg" Then
                    If tmp.Length = 2 Then
                        ' SparseMatrix mode 1 is spsolveequationcg; mode 2 (speigvaluerp) shares
                        ' the same defaults "1e-4" and "200".
                        SparseMatrix(tmp(0), tmp(1), "1e-4", "200", name_, 1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) into slot four and keep "1e-4" in slot three.
                        SparseMatrix(tmp(0), tmp(1), "1e-4", tmp(2), name_, 1)
                    ElseIf tmp.Length = 4 Then
                        ' The user's third argument always fills the fourth slot. A fourth
                        ' argument fills the third slot, so the optional values arrive in reverse
                        ' slot order. speigvaluerp follows the same rule.
                        SparseMatrix(tmp(0), tmp(1), tmp(3), tmp(2), name_, 1)
                    Else
                        DispContant("SpSolveEquationCG函数只接受2-4个参数")
                    End If
                ElseIf comment = "solverootnewton2" Then
                    If tmp.Length = 1 Then
                        ' Defaults for the third to sixth slots are "-4.44236544235464", "1e-8",
                        ' "1000", "8".
                        SolveRootNewton(tmp(0), "x", "-4.44236544235464", "1e-8", "1000", "8", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass the variable as typed.
                        SolveRootNewton(tmp(0), tmp(1), "-4.44236544235464", "1e-8", "1000", "8", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "-4.44236544235464".
                        SolveRootNewton(tmp(0), tmp(1), tmp(2), "1e-8", "1000", "8", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "1e-8".
                        SolveRootNewton(tmp(0), tmp(1), tmp(2), tmp(3), "1000", "8", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments replace "1000"; slot six stays "8".
                        SolveRootNewton(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "8", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments fill every SolveRootNewton slot.
                        SolveRootNewton(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), name_)
                    Else
                        DispContant("SolveRootNewton2函数只接受1-6个参数")
                    End If
                ElseIf comment = "speigvaluerp" Then
                    If tmp.Length = 2 Then
                        ' speigvaluerp passes mode 2 with the same defaults as spsolveequationcg.
                        SparseMatrix(tmp(0), tmp(1), "1e-4", "200", name_, 2)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) in slot four.
                        SparseMatrix(tmp(0), tmp(1), "1e-4", tmp(2), name_, 2)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments put tmp(3) in slot three and tmp(2) in slot four.
                        SparseMatrix(tmp(0), tmp(1), tmp(3), tmp(2), name_, 2)
                    Else
                        DispContant("SpEigValueRP函数只接受2-4个参数")
                    End If
                ElseIf comment = "solverootdichotomy" Then
                    If tmp.Length = 1 Then
                        ' Defaults for slots three to six are "-1000", "1000", "1e-8", "1000".
                        Dichotomy(tmp(0), "x", "-1000", "1000", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass the variable as typed.
                        Dichotomy(tmp(0), tmp(1), "-1000", "1000", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "-1000".
                        Dichotomy(tmp(0), tmp(1), tmp(2), "1000", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "1000" in slot four.
                        Dichotomy(tmp(0), tmp(1), tmp(2), tmp(3), "1e-8", "1000", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments replace "1e-8".
                        Dichotomy(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "1000", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments fill every Dichotomy slot.
                        Dichotomy(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), name_)
                    Else
                        DispContant("SolveRootDichotomy函数只接受1-6个参数")
                    End If
                ElseIf comment = "symfromfile" Then
                    If tmp.Length = 1 Then
                        ' symfromfile passes a single argument to SymFromFile.
                        SymFromFile(tmp(0), name_)
                    Else
                        DispContant("SymFromFile函数只接受1个参数")
                    End If
                ElseIf comment = "solverootsteffensen" Then
                    If tmp.Length = 1 Then
                        ' solverootsteffensen defaults its variable to "x" and its start to
                        ' "0.78941312325155".
                        SolveRootSteffensen(tmp(0), "x", "0.78941312325155", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass the variable as typed.
                        SolveRootSteffensen(tmp(0), tmp(1), "0.78941312325155", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace the start value.
                        SolveRootSteffensen(tmp(0), tmp(1), tmp(2), "1e-8", "1000", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "1e-8".
                        SolveRootSteffensen(tmp(0), tmp(1), tmp(2), tmp(3), "1000", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments fill every SolveRootSteffensen slot.
                        SolveRootSteffensen(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("SolveRootSteffensen函数只接受1-5个参数")
                    End If
                ElseIf comment = "solveimplicitfunction" Then
                    If tmp.Length = 7 Then
                        ' With exactly seven arguments the extras parameter is Nothing rather than
                        ' an empty array. The worker has to accept Nothing as "no extra values".
                        SolveImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), Nothing, name_)
                    ElseIf tmp.Length > 7 Then
                        ' k is the highest index of the extras array, not its size, because VB
                        ' array bounds are inclusive. With 8 arguments k = 0 and val has one
                        ' element; with 9 arguments k = 1 and val has two.
                        Dim k As Integer = tmp.Length - 8

                        ' Bounds are inclusive in VB, so val(k) has k + 1 elements. With eight
                        ' arguments, k = 0 gives one slot.
                        Dim val(k) As String
                        ' tmp(0) to tmp(6) are passed as fixed parameters, so the first extra
                        ' value is tmp(7).
                        Dim h1 As Integer = 7
                        ' The loop fills val from the top index down while it reads tmp upward, so
                        ' the extra values arrive reversed. With 9 arguments, val(1) = tmp(7) and
                        ' val(0) = tmp(8). The worker therefore finds the last extra the user
                        ' typed at index 0.
                        Do While k >= 0
                            ' k counts down while h1 counts up, so h1 = 7 writes to the highest
                            ' index of val.
                            val(k) = tmp(h1)
                            ' After the loop h1 equals tmp.Length, so every extra tmp value has
                            ' been copied once.
                            h1 = h1 + 1
                            ' The loop stops when k reaches -1, after k + 1 copies.
                            k = k - 1
                        Loop
                        ' val holds the extras in reversed order.
                        SolveImplicitFunction(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), val, name_)
                    Else
                        DispContant("SolveImplicitFunction函数需要受7个或7个以上的参数")
                    End If
                ElseIf comment = "studisp" Then
                    If tmp.Length = 2 Then
                        ' studisp passes tmp(1), "1" and tmp(0) to Beta, so the first typed value
                        ' goes to slot three.
                        Beta(tmp(1), "1", tmp(0), name_, 7)
                    Else
                        DispContant("studisp只接受2个参数")
                    End If
                ElseIf comment = "seqf" Then
                    If tmp.Length = 2 Then 'seqf('sin(x)',0);
                        ' sequence2 receives the first two arguments swapped.
                        sequence2(tmp(1), tmp(0), "10", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "10" with tmp(2).
                        sequence2(tmp(1), tmp(0), tmp(2), name_)
                    Else
                        DispContant("seqf只接受2-3个参数")
                    End If
                ElseIf comment = "symexpressionisok" Then
                    ' symexpressionisok passes the whole array with no count check.
                    ExpressIsOK(tmp, name_)
                ElseIf comment = "solverootsearchxy" Then
                    If tmp.Length = 10 Then
                        ' Ten arguments pass every Searchxy slot in typed order.
                        Searchxy(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), name_)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments leave the last two slots as "".
                        Searchxy(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "", "", name_)
                    ElseIf tmp.Length = 6 Then
                        ' With six arguments "x" and "y" are inserted as slots 3 and 4, so
                        ' tmp(2)..tmp(5) shift to slots 5–8. Seven or nine arguments are rejected.
                        Searchxy(tmp(0), tmp(1), "x", "y", tmp(2), tmp(3), tmp(4), tmp(5), "", "", name_)
                    Else
                        DispContant("SolveRootSearchxy只接受6、8、10个参数")
                    End If
                ElseIf comment = "solveequationsor" Then
                    If tmp.Length = 2 Then
                        ' Defaults "1.375", "1e-8", "1000" fill slots three to five.
                        SolveSOR(tmp(0), tmp(1), "1.375", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "1.375".
                        SolveSOR(tmp(0), tmp(1), tmp(2), "1e-8", "1000", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "1e-8".
                        SolveSOR(tmp(0), tmp(1), tmp(2), tmp(3), "1000", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments fill every SolveSOR slot.
                        SolveSOR(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("SolveEquationSOR函数只接受2-5个参数")
                    End If
                ElseIf comment = "symtomatrix" Then
                    ' symtomatrix gets the raw context, not tmp, so commas inside its argument
                    ' survive and the worker does its own splitting.
                    SymToMatrix(context, name_)
                ElseIf comment = "studis" Then
                    If tmp.Length = 2 Then
                        ' studis keeps typed order and uses mode 3.
                        GammaOrErf(tmp(0), tmp(1), name_, 3)
                    Else
                        DispContant("Studis只接受2个参数")
                    End If
                ElseIf comment = "schur" Then
                    If tmp.Length = 1 Then
                        ' schur defaults slots two and three to "500" and "10".
                        Schur(tmp(0), "500", "10", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "500".
                        Schur(tmp(0), tmp(1), "10", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments fill every Schur slot.
                        Schur(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("Schur函数只接受1-3个参数")
                    End If
                ElseIf comment = "solveequationorth" Then
                    If tmp.Length = 2 Then
                        ' solveequationorth defaults slot three to "0".
                        Solve8(tmp(0), tmp(1), "0", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments fill every Solve8 slot.
                        Solve8(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("SolveEquationOrth函数只接受2-3个参数")
                    End If
                ElseIf comment = "symvalue" Then
                    If tmp.Length > 2 Then
                        ' IndexOf is zero-based and Mid is one-based, so dd is the one-based
                        ' position of the first comma and Mid starts one character after it.
                        ' Example: context "f,x,1,y,2" gives IndexOf 1, so dd = 2 and Mid(context,
                        ' 3, 7) = "x,1,y,2". The text after the expression stays in one piece with
                        ' its commas. tmp.Length > 2 guarantees that a comma exists.
                        Dim dd As Integer = context.IndexOf(",") + 1
                        ' context is passed ByVal, so this reassignment only changes the local
                        ' copy. It must come after the Split above, because tmp(0) still has to
                        ' hold the expression.
                        context = Mid(context, dd + 1, context.Length - dd)
                        SymReplaceValue(tmp(0), context, name_)
                    ElseIf tmp.Length = 2 Then
                        ' The two-argument form supplies the default variable by prefixing "x,".
                        ' The worker then always gets text of the same "name,value" shape as the
                        ' longer form produces.
                        SymReplaceValue(tmp(0), "x," & tmp(1), name_)
                    Else
                        DispContant("symvalue接收的参数个数必须大于1")
                    End If
                ElseIf comment = "sparse" Then
                    If tmp.Length = 1 Then
                        ' Two arguments are rejected. Missing slots are "".
                        SparseCreate(tmp(0), "", "", "", "", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments leave slots four and five "".
                        SparseCreate(tmp(0), tmp(1), tmp(2), "", "", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments leave slot five "".
                        SparseCreate(tmp(0), tmp(1), tmp(2), tmp(3), "", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments fill every SparseCreate slot.
                        SparseCreate(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("ssparse接收的参数个数必须为1、3、4、5")
                    End If
                ElseIf comment = "spsolve" Then
                    If tmp.Length = 4 Then
                        ' SparseMatrixSolve_Or_Rank mode 0 solves and mode 1 ranks. sprank
                        ' defaults the fourth slot to "10".
                        SparseMatrixSolve_Or_Rank(tmp(0), tmp(1), tmp(2), tmp(3), name_, 0)
                    Else
                        DispContant("spsolve接收的参数个数必须为4")
                    End If
                ElseIf comment = "solveequationspvarbandw" Then
                    If tmp.Length = 3 Then
                        ' solveequationspvarbandw needs exactly three arguments, passed in order.
                        SparseSolve_variable_bandwidth(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("SolveEquationSpvarbandw接收的参数个数必须为3")
                    End If
                ElseIf comment = "sprank" Then
                    If tmp.Length = 3 Then
                        ' Three arguments default slot four to "10".
                        SparseMatrixSolve_Or_Rank(tmp(0), tmp(1), tmp(2), "10", name_, 1)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments fill every slot.
                        SparseMatrixSolve_Or_Rank(tmp(0), tmp(1), tmp(2), tmp(3), name_, 1)
                    Else
                        DispContant("sprank接收的参数个数必须为3-4个参数")
                    End If
                ElseIf comment = "stringtoascii" Then
                    If tmp.Length = 1 Then
                        ' StringToASCII mode -1 converts to codes; mode 1 (asciitostring) converts
                        ' back.
                        StringToASCII(tmp(0), name_, -1)
                    Else
                        DispContant("StringToASCII只接收1个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "k" group holds only kakuro.
            Case "k"
                If comment = "kakuro" Then
                    If tmp.Length = 1 Then
                        ' kakuro defaults slots two and three to "".
                        Kakuro(tmp(0), "", "", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments leave slot three "".
                        Kakuro(tmp(0), tmp(1), "", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments fill every Kakuro slot.
                        Kakuro(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("Kakuro只接受1-3个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "a" group holds ai, asciitostring and applicationexit.
            Case "a"
                If comment = "ai" Then
                    If tmp.Length = 1 Then
                        ' Ai_Bi_Zeta codes: 1 ai, 2 bi, 3 zeta, 4 bernoullinumber.
                        Ai_Bi_Zeta(tmp(0), 1, name_)
                    Else
                        DispContant("Ai函数只接受1个参数")
                    End If
                ElseIf comment = "asciitostring" Then
                    If tmp.Length = 1 Then
                        ' asciitostring uses mode 1 with the same single argument.
                        StringToASCII(tmp(0), name_, 1)
                    Else
                        DispContant("ASCIItoString只接收1个参数")
                    End If
                ElseIf comment = "applicationexit" Then
                    ' Dispose releases the form. tmpboolean is still False, so nothing after End
                    ' Select touches the form again.
                    Dispose()
                Else
                    tmpboolean = True
                End If
            ' The "b" group holds the Bi function, beta functions, Bessel and all bg commands.
            Case "b"
                If comment = "bi" Then
                    If tmp.Length = 1 Then
                        ' bi passes code 2 to Ai_Bi_Zeta.
                        Ai_Bi_Zeta(tmp(0), 2, name_)
                    Else
                        DispContant("Bi函数只接受1个参数")
                    End If
                ElseIf comment = "beta" Then
                    If tmp.Length = 2 Then
                        ' With two arguments this calls the Beta overload without a mode, not mode
                        ' 1.
                        Beta(tmp(0), tmp(1), name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments call Beta in typed order with mode 1.
                        Beta(tmp(0), tmp(1), tmp(2), name_, 1)
                    Else
                        DispContant("Beta只接受2-3个参数")
                    End If
                ElseIf comment = "bessel" Then
                    If tmp.Length = 2 Then
                        ' The user's second argument goes first; a third replaces "0".
                        Bessel(tmp(1), tmp(0), "0", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(1) first, tmp(0) second and tmp(2) third.
                        Bessel(tmp(1), tmp(0), tmp(2), name_)
                    Else
                        DispContant("bessel只接受2-3个参数")
                    End If
                ElseIf comment = "bernoullinumber" Then
                    If tmp.Length = 1 Then
                        ' bernoullinumber passes code 4.
                        Ai_Bi_Zeta(tmp(0), 4, name_)
                    Else
                        DispContant("BernoulliNumber函数只接受1个参数")
                    End If
                ElseIf comment = "bgsqrt" Then
                    If tmp.Length = 1 Then
                        ' One argument gives BgSqrt2 the defaults "2" and "50".
                        BgSqrt2(tmp(0), "2", "50", name_)
                    ElseIf tmp.Length = 2 Then
                        BgSqrt2(tmp(0), "2", tmp(1), name_)
                    ElseIf tmp.Length = 3 Then
                        ' With three arguments tmp(2) fills the second slot and tmp(1) the third.
                        ' With two arguments, tmp(1) fills the third slot and the second stays
                        ' "2". The optional values are typed in the reverse of slot order.
                        BgSqrt2(tmp(0), tmp(2), tmp(1), name_)
                    Else
                        DispContant("bgsqrt只接受1-3个参数")
                    End If
                ElseIf comment = "bgisperfectsquare" Then
                    If tmp.Length = 1 Then
                        ' BigIsSqureNumber mode 1 tests perfect squares and mode 2 primes. Both
                        ' pass "" instead of name_.
                        BigIsSqureNumber(tmp(0), 1, "")
                    Else
                        DispContant("BgIsPerfectSquare只接受1个参数")
                    End If
                ElseIf comment = "bgexp" Then
                    If tmp.Length = 1 Then
                        ' BigNumberFunction op codes used here: 1 add, 2 sub, 3 mul, 4 div, 5
                        ' factorial, 6 gcd, 7 mod, 8 lcm, 9–14 base conversions, 16–19
                        ' sin/cos/tan/cot, 20 root, 21 rand, 30–33 atan/acot/asin/acos, 34
                        ' continuemul, 40 log, 41 log10, 50 factorials, 60–63 inverse hyperbolics,
                        ' 70–73 hyperbolics, 100 exp, 101 factorialfast, 102 gamma, 103 pi, 104 e.
                        ' Unary ops put "" or a fixed value in the second slot, and the third
                        ' string is chosen per op. A new command needs a code not already in this
                        ' list.
                        BigNumberFunction(tmp(0), "2", "45", 100, name_)
                    Else
                        DispContant("bgexp只接受1个参数")
                    End If
                ElseIf comment = "betadistribution" Then
                    If tmp.Length = 3 Then
                        ' betadistribution moves tmp(0) to slot three and passes mode 9.
                        Beta(tmp(1), tmp(2), tmp(0), name_, 9)
                    Else
                        DispContant("BetaDistribution只接受3个参数")
                    End If
                ElseIf comment = "binomialdistribution" Then
                    If tmp.Length = 3 Then
                        ' binomialdistribution uses the same slot order with mode 10.
                        Beta(tmp(1), tmp(2), tmp(0), name_, 10)
                    Else
                        DispContant("BinomialDistribution只接受3个参数")
                    End If
                ElseIf comment = "bgisprime" Then
                    If tmp.Length = 1 Then
                        ' bgisprime passes mode 2 and "" for the name.
                        BigIsSqureNumber(tmp(0), 2, "")
                    Else
                        DispContant("BgIsPrime函数只接收1个参数")
                    End If
                ElseIf comment = "bgcombination" Then
                    If tmp.Length = 2 Then
                        ' bgcombination passes two arguments in order.
                        Combination(tmp(0), tmp(1), name_)
                    Else
                        DispContant("BgCombination只接受2个参数")
                    End If
                ElseIf comment = "bgadd" Then
                    If tmp.Length = 2 Then
                        ' bgadd passes op 1 with "0" in slot three.
                        BigNumberFunction(tmp(0), tmp(1), "0", 1, name_)
                    Else
                        DispContant("bgadd只接受2个参数")
                    End If
                ElseIf comment = "bgconstantpi" Then
                    If tmp.Length = 1 Then
                        ' The single argument goes to the third slot, behind the fixed "1" and
                        ' "2". bgconstante does the same with op 104.
                        BigNumberFunction("1", "2", tmp(0), 103, name_) 'Pi Function
                    Else
                        DispContant("BgConstantPi只接受1个参数")
                    End If
                ElseIf comment = "bgeulernumber" Then
                    If tmp.Length = 1 Then
                        ' EulerOrCatalan modes: 1 euler, 2 catalan, 3 stirling2, 4 stirling, 5
                        ' pell, 6 lucas, 7 fibonacci, 8 jacobsthal. name_ is the second slot and
                        ' any extra argument the third.
                        EulerOrCatalan(tmp(0), name_, "", 1)
                    Else
                        DispContant("BgEulerNumber只接受1个参数")
                    End If
                ElseIf comment = "bgcatalannumber" Then
                    If tmp.Length = 1 Then
                        ' bgcatalannumber passes mode 2.
                        EulerOrCatalan(tmp(0), name_, "", 2)
                    Else
                        DispContant("BgCatalanNumber只接受1个参数")
                    End If
                ElseIf comment = "bgpellnumber" Then
                    If tmp.Length = 1 Then
                        ' bgpellnumber passes mode 5.
                        EulerOrCatalan(tmp(0), name_, "", 5)
                    Else
                        DispContant("BgPellNumber只接受1个参数")
                    End If
                ElseIf comment = "bglucasnumber" Then
                    If tmp.Length = 1 Then
                        ' bglucasnumber passes mode 6.
                        EulerOrCatalan(tmp(0), name_, "", 6)
                    Else
                        DispContant("BgLucasNumber只接受1个参数")
                    End If
                ElseIf comment = "bgjacobsthalnumber" Then
                    If tmp.Length = 1 Then
                        ' bgjacobsthalnumber passes mode 8.
                        EulerOrCatalan(tmp(0), name_, "", 8)
                    Else
                        DispContant("BgJacobsthalNumber只接受1个参数")
                    End If
                ElseIf comment = "bgconstantapery" Then
                    If tmp.Length = 1 Then
                        ' The constant's key is passed verbatim, mixed case included.
                        GetPiOrE(tmp(0), "apery", name_)
                    Else
                        DispContant("BgConstantApery只接受0-1个参数")
                    End If
                ElseIf comment = "bgconstantglaishe" Then
                    If tmp.Length = 1 Then
                        ' bgconstantglaishe passes "Glaishe" as the key.
                        GetPiOrE(tmp(0), "Glaishe", name_)
                    Else
                        DispContant("BgConstantGlaishe只接受0-1个参数")
                    End If
                ElseIf comment = "bgconstantdelian" Then
                    If tmp.Length = 1 Then
                        ' bgconstantdelian passes "delian".
                        GetPiOrE(tmp(0), "delian", name_)
                    Else
                        DispContant("BgConstantDelian只接受0-1个参数")
                    End If
                ElseIf comment = "bgconstanteuler" Then
                    If tmp.Length = 1 Then
                        ' bgconstanteuler passes "euler".
                        GetPiOrE(tmp(0), "euler", name_)
                    Else
                        DispContant("BgConstantEuler只接受0-1个参数")
                    End If
                ElseIf comment = "bgconstantcatalan" Then
                    If tmp.Length = 1 Then
                        ' bgconstantcatalan passes "catalan".
                        GetPiOrE(tmp(0), "catalan", name_)
                    Else
                        DispContant("BgConstantCatalan只接受0-1个参数")
                    End If
                ElseIf comment = "bgconstantgoldenratio" Then
                    If tmp.Length = 1 Then
                        ' bgconstantgoldenratio passes "goldenratio".
                        GetPiOrE(tmp(0), "goldenratio", name_)
                    Else
                        DispContant("BgConstantGoldenRatio只接受0-1个参数")
                    End If
                ElseIf comment = "bgconstante" Then
                    If tmp.Length = 1 Then
                        ' bgconstante passes op 104 with the typed value in slot three.
                        BigNumberFunction("1", "2", tmp(0), 104, name_) 'bg2toE
                    Else
                        DispContant("BgConstantE只接受0-1个参数")
                    End If
                ElseIf comment = "bgconstantsilver" Then
                    If tmp.Length = 1 Then
                        ' bgconstantsilver passes "Silver".
                        GetPiOrE(tmp(0), "Silver", name_)
                    Else
                        DispContant("BgConstantSilver只接受0-1个参数")
                    End If
                ElseIf comment = "bgconstantsoldner" Then
                    If tmp.Length = 1 Then
                        ' bgconstantsoldner passes "Soldner".
                        GetPiOrE(tmp(0), "Soldner", name_)
                    Else
                        DispContant("BgConstantSoldner只接受0-1个参数")
                    End If
                ElseIf comment = "bgconstanttribonacci" Then
                    If tmp.Length = 1 Then
                        ' bgconstanttribonacci passes "Tribonacci".
                        GetPiOrE(tmp(0), "Tribonacci", name_)
                    Else
                        DispContant("BgConstantTribonacci只接受0-1个参数")
                    End If
                ElseIf comment = "bgfibonaccinumber" Then
                    If tmp.Length = 1 Then
                        ' bgfibonaccinumber passes mode 7.
                        EulerOrCatalan(tmp(0), name_, "", 7)
                    Else
                        DispContant("BgFibonacciNumber只接受1个参数")
                    End If
                ElseIf comment = "bgstirling2" Then
                    If tmp.Length = 2 Then
                        ' bgstirling2 puts tmp(1) in slot three, after name_.
                        EulerOrCatalan(tmp(0), name_, tmp(1), 3)
                    Else
                        DispContant("BgStirling2只接受2个参数")
                    End If
                ElseIf comment = "bgstirling" Then
                    If tmp.Length = 2 Then
                        ' bgstirling uses mode 4 with the same layout.
                        EulerOrCatalan(tmp(0), name_, tmp(1), 4)
                    Else
                        DispContant("BgStirling只接受2个参数")
                    End If
                ElseIf comment = "bgsub" Then
                    If tmp.Length = 2 Then
                        ' bgsub passes op 2.
                        BigNumberFunction(tmp(0), tmp(1), "0", 2, name_)
                    Else
                        DispContant("bgsub只接受2个参数")
                    End If
                ElseIf comment = "bgmul" Then
                    If tmp.Length = 2 Then
                        ' bgmul passes op 3.
                        BigNumberFunction(tmp(0), tmp(1), "0", 3, name_)
                    Else
                        DispContant("bgmul只接受2个参数")
                    End If
                ElseIf comment = "bgrand" Then
                    If tmp.Length = 1 Then
                        ' bgrand puts its one argument in the third slot, with "" in the first
                        ' two.
                        BigNumberFunction("", "", tmp(0), 21, name_)
                    Else
                        DispContant("bgrand只接受1个参数")
                    End If
                ElseIf comment = "bgdiv" Then
                    If tmp.Length = 2 Then
                        ' The third slot defaults to "100".
                        BigNumberFunction(tmp(0), tmp(1), "100", 4, name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments fill every BigNumberFunction slot with op 4.
                        BigNumberFunction(tmp(0), tmp(1), tmp(2), 4, name_)
                    Else
                        DispContant("bgdiv只接受2-3个参数")
                    End If
                ElseIf comment = "bgpow" Then
                    If tmp.Length = 2 Then
                        ' bgpow uses BigNumberPow2, not BigNumberFunction.
                        BigNumberPow2(tmp(0), tmp(1), name_)
                    Else
                        DispContant("bgpow只接受2个参数")
                    End If
                ElseIf comment = "bgfactorial" Then
                    If tmp.Length = 2 Then
                        ' bgfactorial with two arguments passes "100" in slot three.
                        BigNumberFunction(tmp(0), tmp(1), "100", 5, name_)
                    ElseIf tmp.Length = 1 Then
                        ' bgfactorial with one argument puts it in the second slot behind a fixed
                        ' "1". bgfactorialfast with one argument keeps it in the first slot and
                        ' puts "30" second. The two commands read a lone argument into different
                        ' positions.
                        BigNumberFunction("1", tmp(0), "0", 5, name_)
                    Else
                        DispContant("BgFactorial只接受1-2个参数")
                    End If
                ElseIf comment = "bgfactorialfast" Then
                    If tmp.Length = 2 Then
                        ' bgfactorialfast with two arguments passes op 101 and "100".
                        BigNumberFunction(tmp(0), tmp(1), "100", 101, name_)
                    ElseIf tmp.Length = 1 Then
                        ' Op 101 with a single argument uses "30" in the second slot; op 102
                        ' (bggamma) below uses the same pair.
                        BigNumberFunction(tmp(0), "30", "0", 101, name_)
                    Else
                        DispContant("BgFactorialFast只接受1-2个参数")
                    End If
                ElseIf comment = "bggamma" Then
                    If tmp.Length = 1 Then
                        ' bggamma uses op 102 with "30" in slot two.
                        BigNumberFunction(tmp(0), "30", "0", 102, name_)
                    Else
                        DispContant("BgGamma只接受1个参数")
                    End If
                ElseIf comment = "bgfactorials" Then
                    If tmp.Length = 2 Then
                        ' bgfactorials passes op 50 and "1" in slot three.
                        BigNumberFunction(tmp(0), tmp(1), "1", 50, name_)
                    ElseIf tmp.Length = 1 Then
                        ' One argument puts "1" first and tmp(0) second.
                        BigNumberFunction("1", tmp(0), "1", 50, name_)
                    Else
                        DispContant("BgFactorials只接受1-2个参数")
                    End If
                ElseIf comment = "bggcd" Then
                    If tmp.Length = 2 Then
                        ' bggcd passes op 6.
                        BigNumberFunction(tmp(0), tmp(1), "100", 6, name_)
                    Else
                        DispContant("bggcd只接受2个参数")
                    End If
                ElseIf comment = "bgmod" Then
                    If tmp.Length = 2 Then
                        ' Two arguments pass op 7.
                        BigNumberFunction(tmp(0), tmp(1), "100", 7, name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments switch to BgModN.
                        BgModN(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("bgmod只接受1-2个参数")
                    End If
                ElseIf comment = "bglcm" Then
                    If tmp.Length = 2 Then
                        ' bglcm passes op 8.
                        BigNumberFunction(tmp(0), tmp(1), "100", 8, name_)
                    Else
                        DispContant("bglcm只接受1个参数")
                    End If
                ElseIf comment = "bgsin" Then
                    If tmp.Length = 1 Then
                        ' bgsin passes op 16 and "100" in slot three.
                        BigNumberFunction(tmp(0), "", "100", 16, name_)
                    Else
                        DispContant("bgsin只接受1个参数")
                    End If
                ElseIf comment = "bgcos" Then
                    If tmp.Length = 1 Then
                        ' bgcos passes op 17 and "269".
                        BigNumberFunction(tmp(0), "", "269", 17, name_)
                    Else
                        DispContant("bgcos只接受1个参数")
                    End If
                ElseIf comment = "bgtan" Then
                    If tmp.Length = 1 Then
                        ' bgtan passes op 18 and "500".
                        BigNumberFunction(tmp(0), "", "500", 18, name_)
                    Else
                        DispContant("bgtan只接受1个参数")
                    End If
                ElseIf comment = "bgatan" Then
                    If tmp.Length = 1 Then
                        ' bgatan passes op 30.
                        BigNumberFunction(tmp(0), "", "500", 30, name_)
                    Else
                        DispContant("bgatan只接受1个参数")
                    End If
                ElseIf comment = "bgacot" Then
                    If tmp.Length = 1 Then
                        ' bgacot passes op 31.
                        BigNumberFunction(tmp(0), "", "500", 31, name_)
                    Else
                        DispContant("bgacot只接受1个参数")
                    End If
                ElseIf comment = "bgasin" Then
                    If tmp.Length = 1 Then
                        ' bgasin passes op 32.
                        BigNumberFunction(tmp(0), "", "500", 32, name_)
                    Else
                        DispContant("bgasin只接受1个参数")
                    End If
                ElseIf comment = "bgacos" Then
                    If tmp.Length = 1 Then
                        ' bgacos passes op 33.
                        BigNumberFunction(tmp(0), "", "500", 33, name_)
                    Else
                        DispContant("bgacos只接受1个参数")
                    End If
                ElseIf comment = "bgasinh" Then
                    If tmp.Length = 1 Then
                        ' bgasinh passes op 60.
                        BigNumberFunction(tmp(0), "", "500", 60, name_)
                    Else
                        DispContant("bgasinh只接受1个参数")
                    End If
                ElseIf comment = "bgacosh" Then
                    If tmp.Length = 1 Then
                        ' bgacosh passes op 61.
                        BigNumberFunction(tmp(0), "", "500", 61, name_)
                    Else
                        DispContant("bgacosh只接受1个参数")
                    End If
                ElseIf comment = "bgatanh" Then
                    If tmp.Length = 1 Then
                        ' bgatanh passes op 62.
                        BigNumberFunction(tmp(0), "", "500", 62, name_)
                    Else
                        DispContant("bgatanh只接受1个参数")
                    End If
                ElseIf comment = "bgacoth" Then
                    If tmp.Length = 1 Then
                        ' bgacoth passes op 63.
                        BigNumberFunction(tmp(0), "", "500", 63, name_)
                    Else
                        DispContant("bgacoth只接受1个参数")
                    End If
                ElseIf comment = "bgsinh" Then
                    If tmp.Length = 1 Then
                        ' bgsinh passes op 70.
                        BigNumberFunction(tmp(0), "", "500", 70, name_)
                    Else
                        DispContant("bgasinh只接受1个参数")
                    End If
                ElseIf comment = "bgcosh" Then
                    If tmp.Length = 1 Then
                        ' bgcosh passes op 71.
                        BigNumberFunction(tmp(0), "", "500", 71, name_)
                    Else
                        DispContant("bgacosh只接受1个参数")
                    End If
                ElseIf comment = "bgtanh" Then
                    If tmp.Length = 1 Then
                        ' bgtanh passes op 72.
                        BigNumberFunction(tmp(0), "", "500", 72, name_)
                    Else
                        DispContant("bgatanh只接受1个参数")
                    End If
                ElseIf comment = "bgcoth" Then
                    If tmp.Length = 1 Then
                        ' bgcoth passes op 73.
                        BigNumberFunction(tmp(0), "", "500", 73, name_)
                    Else
                        DispContant("bgacoth只接受1个参数")
                    End If
                ElseIf comment = "bgcontinuemul" Then
                    If tmp.Length = 1 Then
                        ' bgcontinuemul defaults slots two and three to "1" and "100".
                        BigNumberFunction(tmp(0), "1", "100", 34, name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "1".
                        BigNumberFunction(tmp(0), tmp(1), "100", 34, name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments fill every slot with op 34.
                        BigNumberFunction(tmp(0), tmp(1), tmp(2), 34, name_)
                    Else
                        DispContant("BgContinueMul只接受1-3个参数")
                    End If
                ElseIf comment = "bglog" Then
                    If tmp.Length = 1 Then
                        ' bglog passes op 40.
                        BigNumberFunction(tmp(0), "1", "100", 40, name_)
                    Else
                        DispContant("Bglog只接受1个参数")
                    End If
                ElseIf comment = "bgacos" Then
                    If tmp.Length = 1 Then
                        BigNumberFunction(tmp(0), "", "500", 33, name_)
                    Else
                        DispContant("bgacos只接受1个参数")
                    End If
                ElseIf comment = "bgcot" Then
                    If tmp.Length = 1 Then
                        ' bgcot passes op 19.
                        BigNumberFunction(tmp(0), "", "500", 19, name_)
                    Else
                        DispContant("bgcot只接受1个参数")
                    End If
                ElseIf comment = "bglog10" Then
                    If tmp.Length = 1 Then
                        ' bglog10 passes op 41.
                        BigNumberFunction(tmp(0), "1", "100", 41, name_)
                    Else
                        DispContant("bglog10只接受1个参数")
                    End If
                ElseIf comment = "bg2to10" Then
                    If tmp.Length = 1 Then
                        ' An optional second argument replaces the "100" in the third slot.
                        BigNumberFunction(tmp(0), "", "100", 9, name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "100" with tmp(1).
                        BigNumberFunction(tmp(0), "", tmp(1), 9, name_)
                    Else
                        DispContant("bg2to10只接受1-2个参数")
                    End If
                ElseIf comment = "bg2to16" Then
                    If tmp.Length = 1 Then
                        ' bg2to16 passes op 10.
                        BigNumberFunction(tmp(0), "", "100", 10, name_)
                    Else
                        DispContant("bg2to16只接受1个参数")
                    End If
                ElseIf comment = "bg10to2" Then
                    If tmp.Length = 1 Then
                        ' bg10to2 passes op 11.
                        BigNumberFunction(tmp(0), "", "100", 11, name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "100".
                        BigNumberFunction(tmp(0), "", tmp(1), 11, name_)
                    Else
                        DispContant("bg10to2只接受1-2个参数")
                    End If
                ElseIf comment = "bg10to16" Then
                    If tmp.Length = 1 Then
                        ' bg10to16 passes op 12.
                        BigNumberFunction(tmp(0), "", "100", 12, name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "100".
                        BigNumberFunction(tmp(0), "", tmp(1), 12, name_)
                    Else
                        DispContant("bg10to16只接受1-2个参数")
                    End If
                ElseIf comment = "bg16to2" Then
                    If tmp.Length = 1 Then
                        ' bg16to2 passes op 13.
                        BigNumberFunction(tmp(0), "", "100", 13, name_)
                    Else
                        DispContant("bg16to2只接受1个参数")
                    End If
                ElseIf comment = "bg16to10" Then
                    If tmp.Length = 1 Then
                        ' bg16to10 passes op 14.
                        BigNumberFunction(tmp(0), "", "100", 14, name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "100".
                        BigNumberFunction(tmp(0), "", tmp(1), 14, name_)
                    Else
                        DispContant("bg16to10只接受1-2个参数")
                    End If
                ElseIf comment = "bgroot" Then
                    If tmp.Length = 1 Then
                        ' bgroot passes op 20.
                        BigNumberFunction(tmp(0), "", "0", 20, name_)
                    Else
                        DispContant("bgroot只接受1个参数")
                    End If
                ElseIf comment = "bgand" Then
                    If tmp.Length = 2 Then
                        ' BitCompute ops: 1 and, 2 or, 3 xor, 4 not. not passes "" as the second
                        ' operand.
                        BitCompute(tmp(0), tmp(1), 1, name_)
                    ElseIf tmp.Length = 3 Then
                        BitCompute(tmp(0), tmp(1), 1, name_)
                    Else
                        DispContant("bgand只接受1-2个参数")
                    End If
                ElseIf comment = "bgor" Then
                    If tmp.Length = 2 Then
                        ' bgor passes op 2.
                        BitCompute(tmp(0), tmp(1), 2, name_)
                    ElseIf tmp.Length = 3 Then
                        BitCompute(tmp(0), tmp(1), 2, name_)
                    Else
                        DispContant("bgor只接受1-2个参数")
                    End If
                ElseIf comment = "bgxor" Then
                    If tmp.Length = 2 Then
                        ' bgxor passes op 3.
                        BitCompute(tmp(0), tmp(1), 3, name_)
                    ElseIf tmp.Length = 3 Then
                        BitCompute(tmp(0), tmp(1), 3, name_)
                    Else
                        DispContant("bgxor只接受1-2个参数")
                    End If
                ElseIf comment = "bgnot" Then
                    If tmp.Length = 1 Then
                        ' bgnot passes op 4 and "".
                        BitCompute(tmp(0), "", 4, name_)
                    Else
                        DispContant("bgnot只接受1个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "c" group holds cov, cloud, contour and cmoment.
            Case "c"
                If comment = "cov" Then
                    If tmp.Length = 1 Then
                        DispContant("Cov函数接收的参数不能少于2个")
                    Else
                        ' Because Split never returns an empty array, Length = 1 is the only
                        ' too-short case this test has to exclude. datapearson and dataspearman
                        ' rely on the same fact.
                        Cov_(tmp, name_)
                    End If
                ElseIf comment = "cloud" Then
                    If Not e Is Nothing Then
                        e.SuppressKeyPress = True
                    End If
                    ' cloud passes mode 1.
                    Plot3D(tmp, 1) 'cloud('4*sin(x)*sin(y)',0,5,-4,4);
                    RichTextBox_math1.AppendText(vbCrLf)
                ElseIf comment = "contour" Then
                    If Not e Is Nothing Then
                        e.SuppressKeyPress = True
                    End If
                    ' contour passes mode 4.
                    Plot3D(tmp, 4) 'contour('4*sin(x)*sin(y)',0,5,-4,4);
                    RichTextBox_math1.AppendText(vbCrLf)
                ElseIf comment = "cmoment" Then
                    If tmp.Length = 1 Then
                        ' Moment mode 2 is cmoment, with a default third value of "2". omoment
                        ' uses mode 1 and "1".
                        Moment(tmp(0), "", "2", name_, 2)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments put tmp(1) in slot three and keep "" in slot two.
                        Moment(tmp(0), "", tmp(1), name_, 2)
                    ElseIf tmp.Length = 3 Then
                        ' A third argument moves to the second slot.
                        Moment(tmp(0), tmp(2), tmp(1), name_, 2)
                    Else
                        DispContant("cmoment只接受1-3个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "d" group holds derivatives, ODE solvers, transforms and data commands.
            Case "d"
                If comment = "diff" Then
                    If tmp.Length = 2 Then
                        ' The defaults are "0.001" for the fourth slot and "1" for the fifth.
                        Diff(tmp(0), "x", tmp(1), "0.001", "1", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "0.001".
                        Diff(tmp(0), "x", tmp(1), tmp(2), "1", name_)
                    ElseIf tmp.Length = 4 Then
                        ' The variable is typed fourth and goes into the second slot; tmp(2) stays
                        ' fourth.
                        Diff(tmp(0), tmp(3), tmp(1), tmp(2), "1", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments "f,1,0.01,t,2" give Diff("f","t","1","0.01","2",name_).
                        Diff(tmp(0), tmp(3), tmp(1), tmp(2), tmp(4), name_)
                    Else
                        DispContant("diff只接受2-5个参数")
                    End If
                ElseIf comment = "diffequationrkf45" Then
                    If tmp.Length = 11 Then
                        ' Defaults from slot seven on are "x", "", "", "1e-8", "1000".
                        DiffEquationRKF45(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), tmp(10), name_)
                    ElseIf tmp.Length = 10 Then
                        ' Ten arguments default slot eleven to "1000".
                        DiffEquationRKF45(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), tmp(9), "1000", name_)
                    ElseIf tmp.Length = 9 Then
                        ' Nine arguments add "1e-8".
                        DiffEquationRKF45(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(8), "1e-8", "1000", name_)
                    ElseIf tmp.Length = 8 Then
                        ' Eight arguments put "" in slot nine.
                        DiffEquationRKF45(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments put "" in slots eight and nine.
                        DiffEquationRKF45(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), "", "", "1e-8", "1000", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments default slot seven to "x".
                        DiffEquationRKF45(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "x", "", "", "1e-8", "1000", name_)
                    Else
                        DispContant("DiffEquationRKF45函数只接受6-11个参数")
                    End If
                ElseIf comment = "diffequationrk4" Then
                    If tmp.Length = 7 Then
                        ' Defaults are "100" then "x".
                        DiffEquationRK4(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments default slot seven to "x".
                        DiffEquationRK4(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), "x", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments add "100".
                        DiffEquationRK4(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "100", "x", name_)
                    Else
                        DispContant("DiffEquationRK4函数只接受5-7个参数")
                    End If
                ElseIf comment = "diffequationcentraldiff" Then
                    If tmp.Length = 8 Then
                        ' OrdDifferential2 needs eight leading values. The ninth slot is the
                        ' variable (default "x") and the tenth defaults to "1000".
                        OrdDifferential2(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "x", "1000", name_)
                    ElseIf tmp.Length = 9 Then
                        OrdDifferential2(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), "x", tmp(8), name_)
                    ElseIf tmp.Length = 10 Then
                        ' With ten arguments tmp(9) goes to the ninth slot and tmp(8) to the
                        ' tenth, so the variable name is typed last. With nine arguments tmp(8)
                        ' fills the tenth slot and the variable stays "x".
                        OrdDifferential2(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), tmp(6), tmp(7), tmp(9), tmp(8), name_)
                    Else
                        DispContant("DiffEquationCentralDiff只接受8-10个参数")
                    End If
                ElseIf comment = "dft" Then
                    If tmp.Length = 1 Then
                        ' dft passes mode 1.
                        DFTandIDFT(tmp(0), "", name_, 1)
                    ElseIf tmp.Length = 2 Then
                        DFTandIDFT(tmp(0), tmp(1), name_, 1)
                    Else
                        DispContant("dft只接受1-2个参数")
                    End If
                ElseIf comment = "die" Then
                    If tmp.Length = 1 Then
                        ' die passes a single argument.
                        die(tmp(0))
                    Else
                        DispContant("die只接受1个参数")
                    End If
                ElseIf comment = "diff2" Then
                    If tmp.Length = 2 Then
                        ' diff2 defaults its variable to "x".
                        Diff2(tmp(0), "x", tmp(1), "0.01", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments pass the variable second.
                        Diff2(tmp(0), tmp(1), tmp(2), "0.01", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments fill every Diff2 slot.
                        Diff2(tmp(0), tmp(1), tmp(2), tmp(3), name_)
                    Else
                        DispContant("diff2只接受2-4个参数")
                    End If
                ElseIf comment = "digamma" Then
                    If tmp.Length = 1 Then
                        ' digamma uses mode 6.
                        GammaOrErf(tmp(0), Nothing, name_, 6)
                    Else
                        DispContant("概率统计的特殊函数Digamma只接受1个参数")
                    End If
                ElseIf comment = "dawson" Then
                    If tmp.Length = 1 Then
                        ' dawson uses mode 9.
                        GammaOrErf(tmp(0), "1", name_, 9)
                    Else
                        DispContant("Dawson函数只接受1个参数")
                    End If
                ElseIf comment = "diracdelta" Then
                    If tmp.Length = 1 Then
                        ' With two arguments the same value fills the second and third slots.
                        DiracDelta(tmp(0), "0", "0", "0", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass tmp(1) in slots two and three.
                        DiracDelta(tmp(0), tmp(1), tmp(1), "0", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments pass each value once.
                        DiracDelta(tmp(0), tmp(1), tmp(2), "0", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments fill every DiracDelta slot.
                        DiracDelta(tmp(0), tmp(1), tmp(2), tmp(3), name_)
                    Else
                        DispContant("DiracDelta只接受1-4个参数")
                    End If
                ElseIf comment = "displayvariable" Then
                    ' This test always passes, since tmp holds at least one element even for an
                    ' empty argument list.
                    If tmp.Length > 0 Then
                        ' displayvariable passes the whole array.
                        DisplayVariable(tmp)
                    End If
                ElseIf comment = "dataquan" Then 'dataquan(a,0.2);
                    If tmp.Length = 1 Then
                        DataAnalysisQuantile("0.5", tmp(0), name_)
                    ElseIf tmp.Length = 2 Then
                        DataAnalysisQuantile(tmp(0), tmp(1), name_)
                    Else
                        DispContant("dataquan只接受1-2个参数")
                    End If
                ElseIf comment = "datafeat" Then
                    If tmp.Length = 1 Then
                        ' datafeat needs one argument.
                        DataAnalysisFeatures(tmp(0), name_)
                    Else
                        DispContant("datafeat只接受1个参数")
                    End If
                ElseIf comment = "datapearson" Then
                    If tmp.Length = 1 Then
                        DispContant("datapearson接收的参数个数不得少于2个")
                    Else
                        ' True selects Pearson and False Spearman.
                        DataPearsonOrSpearman(tmp, True, name_)
                    End If
                ElseIf comment = "dataspearman" Then
                    If tmp.Length = 1 Then
                        DispContant("dataspearman接收的参数个数不得少于2个")
                    Else
                        DataPearsonOrSpearman(tmp, False, name_)
                    End If
                ElseIf comment = "dataplot" Then
                    If tmp.Length = 1 Then
                        ' Mode 1 takes one series, mode 2 two.
                        DataAnsysPlot(tmp(0), "", 1, name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass both series with mode 2.
                        DataAnsysPlot(tmp(0), tmp(1), 2, name_)
                    Else
                        DispContant("dataplot只接受1-2个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "e" group holds erf, erfc and erfi.
            Case "e"
                If comment = "erf" Then
                    If tmp.Length = 1 Then
                        ' erf uses mode 2.
                        GammaOrErf(tmp(0), Nothing, name_, 2)
                    Else
                        DispContant("误差函数erf只接受1个参数.")
                    End If
                ElseIf comment = "erfc" Then
                    If tmp.Length = 1 Then
                        ' erfc uses mode 7.
                        GammaOrErf(tmp(0), Nothing, name_, 7)
                    Else
                        DispContant("误差函数erfc只接受1个参数.")
                    End If
                ElseIf comment = "erfi" Then
                    If tmp.Length = 1 Then
                        ' erfi uses mode 8.
                        GammaOrErf(tmp(0), Nothing, name_, 8)
                    Else
                        DispContant("误差函数erfi只接受1个参数.")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "f" group holds transforms, fitting, find, distributions, fuzzy commands,
            ' Fourier series and filehash.
            Case "f"
                If comment = "fft" Then
                    If tmp.Length = 1 Then
                        ' fft uses mode 3.
                        DFTandIDFT(tmp(0), "", name_, 3)
                    ElseIf tmp.Length = 2 Then
                        DFTandIDFT(tmp(0), tmp(1), name_, 3)
                    Else
                        DispContant("fft只接受1-2个参数")
                    End If
                ElseIf comment = "fit" Then
                    If tmp.Length = 3 Then
                        ' Defaults are "4" and "0". In the six-argument form the variable tmp(5)
                        ' goes into the second slot.
                        Fit(tmp(0), "x", tmp(1), tmp(2), "4", "0", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "4".
                        Fit(tmp(0), "x", tmp(1), tmp(2), tmp(3), "0", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments replace "0".
                        Fit(tmp(0), "x", tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments "f,X,Y,3,1,t" give Fit("f","t","X","Y","3","1",name_).
                        Fit(tmp(0), tmp(5), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("fit只接受3-6个参数")
                    End If
                ElseIf comment = "fit2" Then
                    If tmp.Length = 3 Then
                        ' Fit2 takes the variable last, unlike fit, which puts it second.
                        Fit2(tmp(0), tmp(1), tmp(2), "4", "x", name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments replace "4".
                        Fit2(tmp(0), tmp(1), tmp(2), tmp(3), "x", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments fill every Fit2 slot.
                        Fit2(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), name_)
                    Else
                        DispContant("fit2只接受3-5个参数")
                    End If
                ElseIf comment = "find" Then
                    If tmp.Length = 2 Then
                        ' Two arguments use ">".
                        FindMath(tmp(0), tmp(1), ">", name_)
                    ElseIf tmp.Length = 3 Then
                        ' The comparison operator is the middle typed argument but the last value
                        ' slot. With two arguments it defaults to ">".
                        FindMath(tmp(0), tmp(2), tmp(1), name_)
                    Else
                        DispContant("find只接受2-3个参数")
                    End If
                ElseIf comment = "fdisp" Then
                    If tmp.Length = 3 Then
                        ' fdisp passes mode 8.
                        Beta(tmp(1), tmp(2), tmp(0), name_, 8)
                    Else
                        DispContant("Fdisp只接受3个参数")
                    End If
                ElseIf comment = "fdis" Then
                    If tmp.Length = 3 Then
                        ' fdis passes mode 2.
                        Beta(tmp(1), tmp(2), tmp(0), name_, 2)
                    Else
                        DispContant("fdis只接受3个参数")
                    End If
                ElseIf comment = "fzamb" Then
                    If tmp.Length = 1 Then
                        ' FuzzyRun modes: 3 fzamb, 1 fzlength, 2 fzclose.
                        FuzzyRun(tmp(0), "", "", "0", 3, name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "0".
                        FuzzyRun(tmp(0), "", "", tmp(1), 3, name_)
                    Else
                        DispContant("fzamb只接受1-2个参数")
                    End If
                ElseIf comment = "fzlength" Then
                    If tmp.Length = 2 Then
                        ' fzlength defaults slot four to "2".
                        FuzzyRun(tmp(0), tmp(1), "", "2", 1, name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) in slot four.
                        FuzzyRun(tmp(0), tmp(1), "", tmp(2), 1, name_)
                    ElseIf tmp.Length = 4 Then
                        ' With four arguments tmp(3) goes to the third slot and tmp(2) to the
                        ' fourth.
                        FuzzyRun(tmp(0), tmp(1), tmp(3), tmp(2), 1, name_)
                    Else
                        DispContant("fzlength只接受2-4个参数")
                    End If
                ElseIf comment = "fzclose" Then
                    If tmp.Length = 2 Then
                        ' fzclose defaults slot four to "4".
                        FuzzyRun(tmp(0), tmp(1), "", "4", 2, name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) in slot four.
                        FuzzyRun(tmp(0), tmp(1), "", tmp(2), 2, name_)
                    Else
                        DispContant("fzclose只接受2-3个参数")
                    End If
                ElseIf comment = "fser" Then
                    If tmp.Length = 2 Then
                        ' The default upper bound 6.28318530717958 equals 2π to 15 significant
                        ' digits.
                        Fourier(tmp(0), tmp(1), "0", "6.28318530717958", "x", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments pass tmp(2) as the variable.
                        Fourier(tmp(0), tmp(1), "0", "6.28318530717958", tmp(2), name_)
                    ElseIf tmp.Length = 5 Then
                        ' With five arguments tmp(3) and tmp(4) are the bounds and tmp(2) the
                        ' variable. Four arguments are rejected.
                        Fourier(tmp(0), tmp(1), tmp(3), tmp(4), tmp(2), name_)
                    Else
                        DispContant("fser只接受2、3、5个参数")
                    End If
                ElseIf comment = "filehash" Then
                    If tmp.Length = 1 Then
                        ' The hash choice defaults to "1".
                        Hash(tmp(0), "1", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass the hash choice.
                        Hash(tmp(0), tmp(1), name_)
                    Else
                        DispContant("FileHash函数只接受1-2个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "g" group holds gamma, data indexing, startup time, getcode, givens and geometry
            ' commands.
            Case "g"
                If comment = "gamma" Then
                    If tmp.Length = 1 Then
                        ' gamma picks a different routine for each count: Gamma for one argument,
                        ' GammaOrErf mode 1 with the two arguments swapped, and GammaP for three.
                        Gamma(tmp(0), name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments swap: gamma(a,x) gives GammaOrErf("x","a",name_,1).
                        GammaOrErf(tmp(1), tmp(0), name_, 1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments pass to GammaP in order.
                        GammaP(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("概率统计的特殊函数Gamma只接受1-3个参数")
                    End If
                ElseIf comment = "getdatabyindex" Then
                    If tmp.Length = 2 Then
                        ' Two arguments default slots three and four to "1" and "0".
                        GetDataByIndex(tmp(0), tmp(1), "1", "0", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) in slot four.
                        GetDataByIndex(tmp(0), tmp(1), "1", tmp(2), name_)
                    ElseIf tmp.Length = 4 Then
                        ' With four arguments tmp(3) goes to the third slot and tmp(2) to the
                        ' fourth. Defaults are "1" and "0".
                        GetDataByIndex(tmp(0), tmp(1), tmp(3), tmp(2), name_)
                    Else
                        DispContant("GetDataByIndex函数只接收2-4个参数")
                    End If
                ElseIf comment = "getstartuptime" Then
                    ' Arguments are ignored.
                    GetTime(name_)
                ElseIf comment = "getcode" Then
                    If tmp.Length = 1 Then
                        ' getcode passes one argument.
                        GetCode(tmp(0))
                    Else
                        DispContant("GetCode只接受1个参数")
                    End If
                ElseIf comment = "givens" Then
                    If tmp.Length = 1 Then
                        ' With one argument the same value is passed twice. toeplitz does the
                        ' same.
                        Givens(tmp(0), tmp(0), name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass both values.
                        Givens(tmp(0), tmp(1), name_)
                    Else
                        DispContant("givens只接受1-2个参数")
                    End If
                ElseIf comment = "geoplspace" Then
                    If tmp.Length = 3 Then
                        ' geoplspace passes three arguments.
                        GeomertyPoint(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("geoplspace只接受3个参数")
                    End If
                ElseIf comment = "geoppspace" Then
                    If tmp.Length = 2 Then
                        ' Point-to-point passes Nothing as the third operand.
                        GeomertyPoint(tmp(0), tmp(1), Nothing, name_)
                    Else
                        DispContant("geoppspace只接受2个参数")
                    End If
                ElseIf comment = "geoplot" Then
                    If tmp.Length = 2 Then
                        ' Two arguments default slots three and four to "x" and "1".
                        GeometryPlot(tmp(0), tmp(1), "x", "1")
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) in slot four.
                        GeometryPlot(tmp(0), tmp(1), "x", tmp(2))
                    ElseIf tmp.Length = 4 Then
                        ' GeometryPlot gets no name_. With four arguments tmp(3) goes to the third
                        ' slot and tmp(2) to the fourth.
                        GeometryPlot(tmp(0), tmp(1), tmp(3), tmp(2))
                    Else
                        DispContant("geoplot只接受2-4个参数")
                    End If
                ElseIf comment = "geolineangle" Then
                    If tmp.Length = 2 Then
                        ' GeometryLine modes: 1 inter, 2 angle, 3 space. Missing operands are
                        ' Nothing.
                        GeometryLine(tmp(0), tmp(1), Nothing, Nothing, 2, name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments leave slot four Nothing.
                        GeometryLine(tmp(0), tmp(1), tmp(2), Nothing, 2, name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments fill every GeometryLine slot.
                        GeometryLine(tmp(0), tmp(1), tmp(2), tmp(3), 2, name_)
                    Else
                        DispContant("geolineangle只接受2-4个参数")
                    End If
                ElseIf comment = "geolineinter" Then
                    If tmp.Length = 4 Then
                        ' geolineinter passes mode 1.
                        GeometryLine(tmp(0), tmp(1), tmp(2), tmp(3), 1, name_)
                    Else
                        DispContant("geolineinter只接受4个参数")
                    End If
                ElseIf comment = "geolinespace" Then
                    If tmp.Length = 4 Then
                        ' geolinespace passes mode 3.
                        GeometryLine(tmp(0), tmp(1), tmp(2), tmp(3), 3, name_)
                    Else
                        DispContant("geolinespace只接受4个参数")
                    End If
                ElseIf comment = "geolpangle" Then
                    If tmp.Length = 3 Then
                        ' GeometryLineInterFace modes: 1 angle, 2 line–plane intersection, 3 ls
                        ' intersection.
                        GeometryLineInterFace(tmp(0), tmp(1), tmp(2), 1, name_)
                    Else
                        DispContant("geolpangle只接受3个参数")
                    End If
                ElseIf comment = "geolpinter" Then
                    If tmp.Length = 3 Then
                        ' geolpinter passes mode 2.
                        GeometryLineInterFace(tmp(0), tmp(1), tmp(2), 2, name_)
                    Else
                        DispContant("geolpinter只接受3个参数")
                    End If
                ElseIf comment = "geolsinter" Then
                    If tmp.Length = 3 Then
                        ' geolsinter passes mode 3.
                        GeometryLineInterFace(tmp(0), tmp(1), tmp(2), 3, name_)
                    Else
                        DispContant("geolsinter只接受3个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "h" group holds hurwitz and help.
            Case "h"
                If comment = "hurwitz" Then
                    If tmp.Length = 1 Then
                        ' hurwitz defaults its variable to "x".
                        Hurwitz(tmp(0), "x", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass the variable as typed.
                        Hurwitz(tmp(0), tmp(1), name_)
                    Else
                        DispContant("hurwitz只接受1-2个参数")
                    End If
                ElseIf comment = "help" Then
                    If tmp.Length = 1 Then
                        ' help is the only command that receives the key event.
                        Helpommant(tmp(0), e)
                    Else
                        DispContant("help命令只接受1个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "o" group holds only omoment.
            Case "o"
                If comment = "omoment" Then
                    If tmp.Length = 1 Then
                        ' omoment defaults slot three to "1".
                        Moment(tmp(0), "", "1", name_, 1)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments put tmp(1) in slot three.
                        Moment(tmp(0), "", tmp(1), name_, 1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) in slot two.
                        Moment(tmp(0), tmp(2), tmp(1), name_, 1)
                    Else
                        DispContant("omoment只接受1-3个参数")
                    End If
                Else
                    tmpboolean = True
                End If

            ' The "q" group holds the quaternion commands.
            Case "q"
                If comment = "quaternionadd" Then
                    If tmp.Length = 2 Then
                        ' QuaternionsRun op codes used here: 0 add, 1 sub, 2 mul, 3 div, 4 div2,
                        ' 5–8 products, 9 conj, 10 abs, 11 sign, 12 arg, 13 exp, 14 log, 15 pow,
                        ' 16 sqrt, 17–28 trig and hyperbolic functions, 29–32 inverse hyperbolics,
                        ' 33–35 asin/acos/atan, 37 inv. Unary operations pass "1" as a placeholder
                        ' second operand.
                        QuaternionsRun(tmp(0), tmp(1), name_, 0)
                    Else
                        DispContant("QuaternionAdd只接收2个参数")
                    End If
                ElseIf comment = "quaternionasin" Then
                    If tmp.Length = 1 Then
                        ' quaternionasin uses op 33.
                        QuaternionsRun(tmp(0), "1", name_, 33)
                    Else
                        DispContant("QuaternionAsin只接收1个参数")
                    End If
                ElseIf comment = "quaternionacos" Then
                    If tmp.Length = 1 Then
                        ' quaternionacos uses op 34.
                        QuaternionsRun(tmp(0), "1", name_, 34)
                    Else
                        DispContant("QuaternionAcos只接收1个参数")
                    End If
                ElseIf comment = "quaternionatan" Then
                    If tmp.Length = 1 Then
                        ' quaternionatan uses op 35.
                        QuaternionsRun(tmp(0), "1", name_, 35)
                    Else
                        DispContant("QuaternionAatn只接收1个参数")
                    End If
                ElseIf comment = "quaternionacot" Then
                    If tmp.Length = 1 Then
                        DispContant("抱歉目前本函数还不能使用")
                    Else
                        DispContant("QuaternionAcot只接收1个参数")
                    End If
                ElseIf comment = "quaternioninv" Then
                    If tmp.Length = 1 Then
                        ' quaternioninv uses op 37.
                        QuaternionsRun(tmp(0), "1", name_, 37)
                    Else
                        DispContant("QuaternionInv只接收1个参数")
                    End If
                ElseIf comment = "quaternionsub" Then
                    If tmp.Length = 2 Then
                        ' quaternionsub uses op 1.
                        QuaternionsRun(tmp(0), tmp(1), name_, 1)
                    Else
                        DispContant("QuaternionSub只接收2个参数")
                    End If
                ElseIf comment = "quaternionmul" Then
                    If tmp.Length = 2 Then
                        ' quaternionmul uses op 2.
                        QuaternionsRun(tmp(0), tmp(1), name_, 2)
                    Else
                        DispContant("QuaternionMul只接收2个参数")
                    End If
                ElseIf comment = "quaterniondiv" Then
                    If tmp.Length = 2 Then
                        ' quaterniondiv uses op 3.
                        QuaternionsRun(tmp(0), tmp(1), name_, 3)
                    Else
                        DispContant("QuaternionDiv只接收2个参数")
                    End If
                ElseIf comment = "quaterniondiv2" Then
                    If tmp.Length = 2 Then
                        ' quaterniondiv2 uses op 4.
                        QuaternionsRun(tmp(0), tmp(1), name_, 4)
                    Else
                        DispContant("QuaternionDiv2只接收2个参数")
                    End If
                ElseIf comment = "quaterniondotproduct" Then
                    If tmp.Length = 2 Then
                        ' quaterniondotproduct uses op 5.
                        QuaternionsRun(tmp(0), tmp(1), name_, 5)
                    Else
                        DispContant("QuaternionDotProduct只接收2个参数")
                    End If
                ElseIf comment = "quaternionouterproduct" Then
                    If tmp.Length = 2 Then
                        ' quaternionouterproduct uses op 6.
                        QuaternionsRun(tmp(0), tmp(1), name_, 6)
                    Else
                        DispContant("QuaternionOuterProduct只接收2个参数")
                    End If
                ElseIf comment = "quaternionevenproduct" Then
                    If tmp.Length = 2 Then
                        ' quaternionevenproduct uses op 7.
                        QuaternionsRun(tmp(0), tmp(1), name_, 7)
                    Else
                        DispContant("QuaternionEvenProduct只接收2个参数")
                    End If
                ElseIf comment = "quaternioncrossproduct" Then
                    If tmp.Length = 2 Then
                        ' quaternioncrossproduct uses op 8.
                        QuaternionsRun(tmp(0), tmp(1), name_, 8)
                    Else
                        DispContant("QuaternionCrossProduct只接收2个参数")
                    End If
                ElseIf comment = "quaternionconj" Then
                    If tmp.Length = 1 Then
                        ' quaternionconj uses op 9.
                        QuaternionsRun(tmp(0), "1", name_, 9)
                    Else
                        DispContant("QuaternionConj只接收1个参数")
                    End If
                ElseIf comment = "quaternionabs" Then
                    If tmp.Length = 1 Then
                        ' quaternionabs uses op 10.
                        QuaternionsRun(tmp(0), "1", name_, 10)
                    Else
                        DispContant("QuaternionAbs只接收1个参数")
                    End If
                ElseIf comment = "quaternionsign" Then
                    If tmp.Length = 1 Then
                        ' quaternionsign uses op 11.
                        QuaternionsRun(tmp(0), "1", name_, 11)
                    Else
                        DispContant("QuaternionSign只接收1个参数")
                    End If
                ElseIf comment = "quaternionarg" Then
                    If tmp.Length = 1 Then
                        ' quaternionarg uses op 12.
                        QuaternionsRun(tmp(0), "1", name_, 12)
                    Else
                        DispContant("QuaternionArg只接收1个参数")
                    End If
                ElseIf comment = "quaternionexp" Then
                    If tmp.Length = 1 Then
                        ' quaternionexp uses op 13.
                        QuaternionsRun(tmp(0), "1", name_, 13)
                    Else
                        DispContant("QuaternionExp只接收1个参数")
                    End If
                ElseIf comment = "quaternionlog" Then
                    If tmp.Length = 1 Then
                        ' quaternionlog uses op 14.
                        QuaternionsRun(tmp(0), "1", name_, 14)
                    Else
                        DispContant("QuaternionLog只接收1个参数")
                    End If
                ElseIf comment = "quaternionpow" Then
                    If tmp.Length = 2 Then
                        ' quaternionpow uses op 15.
                        QuaternionsRun(tmp(0), tmp(1), name_, 15)
                    Else
                        DispContant("QuaternionPow只接收2个参数")
                    End If
                ElseIf comment = "quaternionsqrt" Then
                    If tmp.Length = 1 Then
                        ' quaternionsqrt uses op 16.
                        QuaternionsRun(tmp(0), "1", name_, 16)
                    Else
                        DispContant("QuaternionSqrt只接收1个参数")
                    End If
                ElseIf comment = "quaternionsin" Then
                    If tmp.Length = 1 Then
                        ' quaternionsin uses op 17.
                        QuaternionsRun(tmp(0), "1", name_, 17)
                    Else
                        DispContant("QuaternionSin只接收1个参数")
                    End If
                ElseIf comment = "quaternioncos" Then
                    If tmp.Length = 1 Then
                        ' quaternioncos uses op 18.
                        QuaternionsRun(tmp(0), "1", name_, 18)
                    Else
                        DispContant("QuaternionCos只接收1个参数")
                    End If
                ElseIf comment = "quaterniontan" Then
                    If tmp.Length = 1 Then
                        ' quaterniontan uses op 19.
                        QuaternionsRun(tmp(0), "1", name_, 19)
                    Else
                        DispContant("QuaternionTan只接收1个参数")
                    End If
                ElseIf comment = "quaterniontan2" Then
                    If tmp.Length = 1 Then
                        ' quaterniontan2 uses op 20.
                        QuaternionsRun(tmp(0), "1", name_, 20)
                    Else
                        DispContant("QuaternionTan2只接收1个参数")
                    End If
                ElseIf comment = "quaternioncot" Then
                    If tmp.Length = 1 Then
                        ' quaternioncot uses op 21.
                        QuaternionsRun(tmp(0), "1", name_, 21)
                    Else
                        DispContant("QuaternionCot只接收1个参数")
                    End If
                ElseIf comment = "quaternioncot2" Then
                    If tmp.Length = 1 Then
                        ' quaternioncot2 uses op 22.
                        QuaternionsRun(tmp(0), "1", name_, 22)
                    Else
                        DispContant("QuaternionCot2只接收1个参数")
                    End If
                ElseIf comment = "quaternionsinh" Then
                    If tmp.Length = 1 Then
                        ' quaternionsinh uses op 23.
                        QuaternionsRun(tmp(0), "1", name_, 23)
                    Else
                        DispContant("QuaternionSinh只接收1个参数")
                    End If
                ElseIf comment = "quaternioncosh" Then
                    If tmp.Length = 1 Then
                        ' quaternioncosh uses op 24.
                        QuaternionsRun(tmp(0), "1", name_, 24)
                    Else
                        DispContant("QuaternionCosh只接收1个参数")
                    End If
                ElseIf comment = "quaterniontanh" Then
                    If tmp.Length = 1 Then
                        ' quaterniontanh uses op 25.
                        QuaternionsRun(tmp(0), "1", name_, 25)
                    Else
                        DispContant("QuaternionTanh只接收1个参数")
                    End If
                ElseIf comment = "quaterniontanh2" Then
                    If tmp.Length = 1 Then
                        ' quaterniontanh2 uses op 26.
                        QuaternionsRun(tmp(0), "1", name_, 26)
                    Else
                        DispContant("QuaternionTanh2只接收1个参数")
                    End If
                ElseIf comment = "quaternioncoth" Then
                    If tmp.Length = 1 Then
                        ' quaternioncoth uses op 27.
                        QuaternionsRun(tmp(0), "1", name_, 27)
                    Else
                        DispContant("QuaternionCoth只接收1个参数")
                    End If
                ElseIf comment = "quaternioncoth2" Then
                    If tmp.Length = 1 Then
                        ' quaternioncoth2 uses op 28.
                        QuaternionsRun(tmp(0), "1", name_, 28)
                    Else
                        DispContant("QuaternionCoth2只接收1个参数")
                    End If
                ElseIf comment = "quaternionasinh" Then
                    If tmp.Length = 1 Then
                        ' quaternionasinh uses op 29.
                        QuaternionsRun(tmp(0), "1", name_, 29)
                    Else
                        DispContant("QuaternionAsinh只接收1个参数")
                    End If
                ElseIf comment = "quaternionacosh" Then
                    If tmp.Length = 1 Then
                        ' quaternionacosh uses op 30.
                        QuaternionsRun(tmp(0), "1", name_, 30)
                    Else
                        DispContant("QuaternionAcosh只接收1个参数")
                    End If
                ElseIf comment = "quaternionatanh" Then
                    If tmp.Length = 1 Then
                        ' quaternionatanh uses op 31.
                        QuaternionsRun(tmp(0), "1", name_, 31)
                    Else
                        DispContant("QuaternionAtanh只接收1个参数")
                    End If
                ElseIf comment = "quaternionacoth" Then
                    If tmp.Length = 1 Then
                        ' quaternionacoth uses op 32.
                        QuaternionsRun(tmp(0), "1", name_, 32)
                    Else
                        DispContant("QuaternionAcoth只接收1个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "r" group holds random generators, rounding, code runners and text commands.
            Case "r"
                If comment = "randlcg" Then
                    If tmp.Length = 1 Then
                        ' The typed arguments are not in slot order. The final seven-argument form
                        ' maps tmp(3)→slot 1, tmp(5)→slot 2, tmp(4)→slot 3, tmp(6)→slot 4,
                        ' tmp(1)→slot 5, tmp(2)→slot 6 and tmp(0)→slot 7. Each shorter form keeps
                        ' the same mapping for what it has and fills the rest from "16807", "0",
                        ' "2147483647" (2^31 − 1, Int32.MaxValue), "-1234507", "0", "100".
                        RandNumber("16807", "0", "2147483647", "-1234507", "0", "100", tmp(0), name_, 1)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments put tmp(1) in slot five.
                        RandNumber("16807", "0", "2147483647", "-1234507", tmp(1), "100", tmp(0), name_, 1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) in slot six.
                        RandNumber("16807", "0", "2147483647", "-1234507", tmp(1), tmp(2), tmp(0), name_, 1)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments put tmp(3) in slot one.
                        RandNumber(tmp(3), "0", "2147483647", "-1234507", tmp(1), tmp(2), tmp(0), name_, 1)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments put tmp(4) in slot three.
                        RandNumber(tmp(3), "0", tmp(4), "-1234507", tmp(1), tmp(2), tmp(0), name_, 1)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments put tmp(5) in slot two.
                        RandNumber(tmp(3), tmp(5), tmp(4), "-1234507", tmp(1), tmp(2), tmp(0), name_, 1)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments "5,1,9,A,B,C,D" give
                        ' RandNumber("A","C","B","D","1","9","5",name_,1).
                        RandNumber(tmp(3), tmp(5), tmp(4), tmp(6), tmp(1), tmp(2), tmp(0), name_, 1)
                    Else
                        DispContant("RandLCG函数只接受0-7个参数")
                    End If
                ElseIf comment = "round" Then
                    If tmp.Length = 2 Then
                        ' round passes two arguments.
                        Round(tmp(0), tmp(1), name_)
                    Else
                        DispContant("Round函数只接受1-2个参数")
                    End If
                ElseIf comment = "runcode" Then
                    If tmp.Length = 1 Then
                        ' RunMyCode_ is called with False and Nothing and gets no name_.
                        RunMyCode_(tmp(0), False, Nothing)
                    Else
                        DispContant("RunCode只接受1个参数")
                    End If
                ElseIf comment = "runvbnetcode" Then
                    If tmp.Length = 1 Then
                        ' runvbnetcode passes one argument.
                        RunVBNETCode(tmp(0), name_)
                    Else
                        DispContant("RunVBNETCode只接受1个参数")
                    End If
                ElseIf comment = "reverse" Then 'reverse('helloworld');
                    If tmp.Length = 1 Then
                        ' reverse passes one argument.
                        Reverse(tmp(0), name_)
                    Else
                        DispContant("Reverse只接收1个参数")
                    End If
                ElseIf comment = "replace" Then
                    If tmp.Length > 2 Then
                        ' This is the same substring trick as symvalue: everything after the first
                        ' comma goes to the worker unsplit. Example: "e,a,b" becomes "a,b".
                        Dim dd As Integer = context.IndexOf(",") + 1
                        ' context is reassigned only locally.
                        context = Mid(context, dd + 1, context.Length - dd)
                        ' SymReplaceSym receives the tail unsplit.
                        SymReplaceSym(tmp(0), context, name_)
                    ElseIf tmp.Length = 2 Then
                        ' The two-argument replace goes to SymReplaceValue, not SymReplaceSym. A
                        ' call with one substitution pair therefore behaves like symvalue with
                        ' variable x.
                        SymReplaceValue(tmp(0), "x," & tmp(1), name_)
                    Else
                        DispContant("replace接收的参数个数必须大于1")
                    End If
                ElseIf comment = "regularexpressions" Then
                    If tmp.Length = 1 Then
                        ' With one argument the third slot is "screen".
                        RegularExpressions(tmp(0), "", "screen", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments leave slot three "".
                        RegularExpressions(tmp(0), tmp(1), "", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments fill every RegularExpressions slot.
                        RegularExpressions(tmp(0), tmp(1), tmp(2), name_)
                    Else
                        DispContant("RegularExpressions只接收1-3个参数")
                    End If
                ElseIf comment = "regularexpressionreplace" Then
                    If tmp.Length = 1 Then
                        ' regularexpressionreplace passes one argument.
                        RegularExpressionReplace(tmp(0))
                    Else
                        DispContant("RegularExpressionReplace只接收1个参数")
                    End If
                ElseIf comment = "randhalton" Then
                    If tmp.Length = 1 Then
                        ' randhalton uses mode 2 with its own fixed values. A second argument
                        ' replaces the first slot, not the fifth.
                        RandNumber("2", "0", "2147483647", "1", "0", "100", tmp(0), name_, 2)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments put tmp(1) in slot one and change slot five from "0" to
                        ' "10".
                        RandNumber(tmp(1), "0", "2147483647", "1", "10", "100", tmp(0), name_, 2)
                    Else
                        DispContant("RandHalton函数只接受1-2个参数")
                    End If
                ElseIf comment = "randnd" Then
                    If tmp.Length = 1 Then
                        ' randnd uses the same slot mapping as randlcg with mode -1. The only
                        ' default that differs is the sixth slot, "1" instead of "100".
                        RandNumber("16807", "0", "2147483647", "-1234507", "0", "1", tmp(0), name_, -1)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments put tmp(1) in slot five.
                        RandNumber("16807", "0", "2147483647", "-1234507", tmp(1), "1", tmp(0), name_, -1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments put tmp(2) in slot six.
                        RandNumber("16807", "0", "2147483647", "-1234507", tmp(1), tmp(2), tmp(0), name_, -1)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments put tmp(3) in slot one.
                        RandNumber(tmp(3), "0", "2147483647", "-1234507", tmp(1), tmp(2), tmp(0), name_, -1)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments put tmp(4) in slot three.
                        RandNumber(tmp(3), "0", tmp(4), "-1234507", tmp(1), tmp(2), tmp(0), name_, -1)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments put tmp(5) in slot two.
                        RandNumber(tmp(3), tmp(5), tmp(4), "-1234507", tmp(1), tmp(2), tmp(0), name_, -1)
                    ElseIf tmp.Length = 7 Then
                        ' Seven arguments fill every RandNumber slot.
                        RandNumber(tmp(3), tmp(5), tmp(4), tmp(6), tmp(1), tmp(2), tmp(0), name_, -1)
                    Else
                        DispContant("RandLND函数只接受0-7个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "t" group holds transf, taylor, toeplitz and tonumberrun.
            Case "t"
                If comment = "transf" Then
                    If tmp.Length = 3 Then
                        ' With three arguments tmp(2) goes to the fourth slot. Four arguments are
                        ' rejected.
                        CoorTransf(tmp(0), tmp(1), "", tmp(2), "", "", name_)
                    ElseIf tmp.Length = 5 Then
                        ' Five arguments pass in order with slot six "".
                        CoorTransf(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), "", name_)
                    ElseIf tmp.Length = 6 Then
                        ' Six arguments fill every CoorTransf slot.
                        CoorTransf(tmp(0), tmp(1), tmp(2), tmp(3), tmp(4), tmp(5), name_)
                    Else
                        DispContant("transf只接受3、5、6个参数")
                    End If
                ElseIf comment = "taylor" Then
                    If tmp.Length = 1 Then
                        ' Defaults "0" and "5". With four arguments the variable tmp(3) goes into
                        ' the second slot.
                        Taylor(tmp(0), "x", "0", "5", name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "0".
                        Taylor(tmp(0), "x", tmp(1), "5", name_)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments replace "5".
                        Taylor(tmp(0), "x", tmp(1), tmp(2), name_)
                    ElseIf tmp.Length = 4 Then
                        ' Four arguments "f,1,3,t" give Taylor("f","t","1","3",name_).
                        Taylor(tmp(0), tmp(3), tmp(1), tmp(2), name_)
                    Else
                        DispContant("taylor只接受1-4个参数")
                    End If
                ElseIf comment = "toeplitz" Then
                    If tmp.Length = 1 Then
                        ' One argument is passed twice.
                        Toeplitz(tmp(0), tmp(0), name_)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments pass both values.
                        Toeplitz(tmp(0), tmp(1), name_)
                    Else
                        DispContant("Toeplitz只接受2-5个参数")
                    End If
                ElseIf comment = "tonumberrun" Then
                    If tmp.Length <> 2 Then
                        DispContant("ToNumberRun只接收2个参数")
                    Else
                        ' tonumberrun passes the whole array.
                        ToNumberRun(tmp, name_)
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "v" group holds the value-mapping commands.
            Case "v"
                If comment = "valuemappingrow" Then
                    If tmp.Length = 1 Then
                        ' ValueMapping modes: 1 row, -1 col, 0 whole. Defaults "-1" and "1".
                        ValueMapping(tmp(0), "-1", "1", name_, 1)
                    ElseIf tmp.Length = 2 Then
                        ' Two arguments replace "-1".
                        ValueMapping(tmp(0), tmp(1), "1", name_, 1)
                    ElseIf tmp.Length = 3 Then
                        ' Three arguments fill every ValueMapping slot.
                        ValueMapping(tmp(0), tmp(1), tmp(2), name_, 1)
                    Else
                        DispContant("ValueMappingRow只接收1-3个参数")
                    End If
                ElseIf comment = "valuemappingcol" Then
                    If tmp.Length = 1 Then
                        ' valuemappingcol uses mode -1.
                        ValueMapping(tmp(0), "-1", "1", name_, -1)
                    ElseIf tmp.Length = 2 Then
                        ValueMapping(tmp(0), tmp(1), "1", name_, -1)
                    ElseIf tmp.Length = 3 Then
                        ValueMapping(tmp(0), tmp(1), tmp(2), name_, -1)
                    Else
                        DispContant("ValueMappingCol只接收1-3个参数")
                    End If
                ElseIf comment = "valuemapping" Then
                    If tmp.Length = 1 Then
                        ' valuemapping uses mode 0.
                        ValueMapping(tmp(0), "-1", "1", name_, 0)
                    ElseIf tmp.Length = 2 Then
                        ValueMapping(tmp(0), tmp(1), "1", name_, 0)
                    ElseIf tmp.Length = 3 Then
                        ValueMapping(tmp(0), tmp(1), tmp(2), name_, 0)
                    Else
                        DispContant("ValueMapping只接收1-3个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "x" group holds x2disp and x2dis.
            Case "x"
                If comment = "x2disp" Then
                    If tmp.Length = 2 Then
                        ' x2disp passes tmp(1), "1" and tmp(0) to Beta.
                        Beta(tmp(1), "1", tmp(0), name_, 6)
                    Else
                        DispContant("x2disp只接受2个参数")
                    End If
                ElseIf comment = "x2dis" Then
                    If tmp.Length = 2 Then
                        ' x2dis keeps typed order and uses mode 4.
                        GammaOrErf(tmp(0), tmp(1), name_, 4)
                    Else
                        DispContant("x2dis只接受2个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            ' The "z" group holds only zeta.
            Case "z"
                If comment = "zeta" Then
                    If tmp.Length = 1 Then
                        ' zeta passes code 3.
                        Ai_Bi_Zeta(tmp(0), 3, name_)
                    Else
                        DispContant("Zeta函数只接受1个参数")
                    End If
                Else
                    tmpboolean = True
                End If
            Case Else
                ' First characters with no group of their own go straight to the fallback with
                ' tmpboolean set.
                tmpboolean = True
        End Select
        ' Only tmpboolean decides whether the fallback runs.
        If tmpboolean Then
            ' AndAlso short-circuits, so MathCalculate runs only when GetArryData returns False,
            ' and the error reporting below runs only when both return False. Both calls still
            ' receive the caller's name_, because name_ is reused as a path only afterwards.
            If Not GetArryData(comment, context, name_) AndAlso Not MathCalculate(comment, context, name_) Then
                ' name_ is ByVal, so reusing it as a scratch path does not change the caller's
                ' value.
                name_ = Application.ExecutablePath
                ' This builds the path of the command's help file next to the executable. Example:
                ' comment "foo" gives "<exe folder>\Data\矩阵运算\foo.sk".
                name_ = My.Computer.FileSystem.GetFileInfo(name_).DirectoryName & "\Data\矩阵运算\" & comment & ".sk"
                ' An existing help file counts as proof that the name is a real command. The
                ' message then blames the arguments and points to help(comment).
                If My.Computer.FileSystem.FileExists(name_) = True Then
                    ' This message is printed only after both fallbacks decline and the help file
                    ' exists.
                    DispContant(comment & ":" & "命令参数有误.请使用help(" & comment & ")进行详细查询其用法")
                Else
                    ' The check is a substring search in the lowercased text. Any name that
                    ' appears anywhere inside that text is reported as a variable problem rather
                    ' than an unknown command.
                    If FunctinoNameVar.ToLower.IndexOf(comment) > -1 Then
                        ' This message is printed when no help file exists and the name appears in
                        ' FunctinoNameVar.
                        DispContant("变量无法识别")
                    Else
                        ' Any other name is reported as an unknown command.
                        DispContant("错误的命令:" & comment)
                    End If
                End If
            End If
        End If
    End Sub
End Class
