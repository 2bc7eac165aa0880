''' <summary>
''' Through the matrix console: dense linear algebra, decompositions, eigenproblems,
''' SVD and sparse matrices. Factors are checked by multiplying them back with the console's own mul.
''' </summary>
Public Class LinearAlgebraTests

    ' The numbers of the last matrix the console printed, row by row.
    Private Shared Function Values(ByVal shown As String) As Double()
        ' Only numbers with a decimal point are taken, so integers without one are skipped;
        ' searching from the last [ keeps earlier output out.
        Dim found As System.Text.RegularExpressions.MatchCollection =
            System.Text.RegularExpressions.Regex.Matches(shown.Substring(shown.LastIndexOf("["c)), "-?\d+\.\d+(E[-+]\d+)?")
        ' With no match the array is empty, and Same then fails on the length check.
        Dim result(found.Count - 1) As Double
        For i As Integer = 0 To found.Count - 1
            result(i) = CDbl(found(i).Value)
        Next
        Return result
    End Function

    Private Shared Sub Same(ByVal expected() As Double, ByVal shown As String)
        Same(expected, Values(shown), shown)
    End Sub

    Private Shared Sub Same(ByVal expected() As Double, ByVal actual() As Double, Optional ByVal shown As String = "")
        Assert.True(expected.Length = actual.Length, shown)
        For i As Integer = 0 To expected.Length - 1
            ' A tolerance of 1e-9 allows for rounding in the printed 14 decimals.
            Assert.True(Math.Abs(expected(i) - actual(i)) < 0.000000001, shown)
        Next
    End Sub

    <Fact>
    Public Sub MatrixArithmetic()
        Run("la=[1,2;3,4]") : Run("lb=[0,1;1,0]") : Run("lc=[1,0;0,1;1,1]")
        ' lb swaps columns: [1,2;3,4]·[0,1;1,0] = [2,1;4,3].
        Same({2, 1, 4, 3}, Run("mul(la,lb)"))
        Same({7, 10, 15, 22}, Run("pow(la,2)"))
        Same({1, 2, 3, 4}, Run("pow(la,1)"))
        ' Each entry of la scales a copy of lb, giving a 4×4 result.
        Same({0, 1, 0, 2, 1, 0, 2, 0, 0, 3, 0, 4, 3, 0, 4, 0}, Run("kron(la,lb)"))
        ' div is la·lb⁻¹, div2 la⁻¹·lb.
        Same({2, 1, 4, 3}, Run("div(la,lb)"))
        ' la⁻¹ = [−2,1;1.5,−0.5], and multiplying it by lb swaps its columns.
        Same({1, -2, -0.5, 1.5}, Run("div2(la,lb)"))
        ' lc is 3×2, so lc·lc sets 2 columns against 3 rows.
        Assert.Contains("左矩阵的列数必须与右矩阵的行数相同", Run("mul(lc,lc)"))
        Assert.Contains("2矩阵维数不一致", Run("div2(la,lc)"))
    End Sub

    <Fact>
    Public Sub ScalarMeasures()
        Run("lm=[1,2;3,4]") : Run("lms=[1,2;2,4]") : Run("lmr=[1,2,3;4,5,6]")
        Same({-2}, Run("det(lm)"))
        Same({-2}, Run("det2(lm)"))
        Same({5}, Run("trace(lm)"))
        Same({2}, Run("rank(lm)"))
        ' For lm, the 1-norm product (6 · 3.5) and the ∞-norm product (7 · 3) with its inverse
        ' both give 21.
        Same({21}, Run("cond(lm)"))
        ' The 2-norm condition is the ratio of the singular values checked by svd2 below: 5.46499
        ' / 0.36597.
        Same({14.9330343736593}, Run("cond2(lm)"))
        Same({0}, Run("det(lms)"))
        Same({1}, Run("rank(lms)"))
        Assert.Contains("函数执行出错", Run("cond2(lms)"))
        Assert.Contains("只有方阵才能求行列式", Run("det(lmr)"))
        Run("lmz=[1,2,3;4,5,7]")
        ' The two matrices differ only in their last entry, 6 against 7.
        Same({1}, Run("norm(lmr,lmz)"))
        Run("lmn=[1,-2,-2]")
        ' |1| + |−2| + |−2| = 5.
        Same({5}, Run("norm(lmn,1)"))
    End Sub

    <Fact>
    Public Sub InversesAndMatrixFunctions()
        Run("li=[1,2;3,4]") : Run("lip=[1,0;0,2;0,0]") : Run("lis=[4,0;0,9]") : Run("lit=[1,1;0,4]")
        Run("liz=[0,0;0,0]") : Run("lir=[0,1;-1,0]")
        Same({-2, 1, 1.5, -0.5}, Run("inv(li)"))
        ' The adjugate is inv(li) times det(li) = −2.
        Same({4, -2, -3, 1}, Run("adj(li)"))
        ' Inverting the nonzero diagonal entries 1 and 2 and transposing gives a 2×3 result.
        Same({1, 0, 0, 0, 0.5, 0}, Run("pinv(lip)"))
        Same({2, 0, 0, 3}, Run("sqrtm(lis)"))
        ' A matrix that is not symmetric takes the iterative root.
        Same({1, 1 / 3, 0, 2}, Run("sqrtm(lit)"))
        Same({1, 0, 0, 1}, Run("expm(liz)"))
        ' The exponential of [0,1;−1,0] is the rotation by 1 radian.
        Same({Math.Cos(1), Math.Sin(1), -Math.Sin(1), Math.Cos(1)}, Run("expm(lir)"))
    End Sub

    <Fact>
    Public Sub SingularInputsGiveTheCodesMessages()
        Run("lsg=[1,2;2,4]") : Run("lsb=[1;1]") : Run("lsn=[-1,0;0,-4]")
        Assert.Contains("奇异矩阵不能求逆", Run("inv(lsg)"))
        ' inv4 does not check its result, so the display reports the division by zero.
        Assert.Contains("计算出现非数字", Run("inv4(lsg)"))
        Assert.Contains("奇异矩阵建议使用SolveEquationLSM", Run("solveequationgauss(lsg,lsb)"))
        Assert.Contains("是否是行列式非0的方阵", Run("solveequationcramer(lsg,lsb)"))
        Assert.Contains("请检查矩阵维数是否对应", Run("solveequationgauss2(lsg,lsb)"))
        Assert.Contains("此方阵不存在平方根", Run("sqrtm(lsn)"))
        ' lsg·[−2;1] = [0;0].
        Same({-2, 1}, Run("null(lsg)"))
    End Sub

    <Fact>
    Public Sub LinearSystems()
        Run("lx=[2,1;1,3]") : Run("ly=[3;5]")
        For Each command As String In {"solveequationgauss", "solveequationgauss2", "solveequationcramer",
                                       "solveequationcholesky", "solveequationlsm", "solveequationlsm2",
                                       "solveequationorth", "bandwidth"}
            ' [2,1;1,3]·[0.8;1.4] = [3;5], and every solver in the list, bandwidth included, must
            ' give it.
            Same({0.8, 1.4}, Run(command & "(lx,ly)"))
        Next
        Dim sor() As Double = Values(Run("solveequationsor(lx,ly)"))
        ' The iterative solver is held only to 1e-7.
        Assert.True(Math.Abs(sor(0) - 0.8) < 0.0000001 AndAlso Math.Abs(sor(1) - 1.4) < 0.0000001)
        ' Over-determined but consistent: every least-squares solver finds the exact solution.
        Run("lc3=[1,0;0,1;1,1]") : Run("ld3=[1;2;3]")
        Same({1, 2}, Run("solveequationlsm(lc3,ld3)"))
        Same({1, 2}, Run("solveequationlsm2(lc3,ld3)"))
        Same({1, 2}, Run("solveequationorth(lc3,ld3)"))
        Run("lt=[4,1;1,4]") : Run("ltb=[5;5]")
        ' [4,1;1,4]·[1;1] = [5;5].
        Same({1, 1}, Run("solveequationlevtoeplitz(lt,ltb)"))
        Run("ltd=[0,2,1;1,2,1;1,2,0]") : Run("ltdb=[3;4;3]")
        ' Each row of ltd sums to its entry of ltdb, so all ones is the solution.
        Same({1, 1, 1}, Run("sptri3(ltd,ltdb)"))
        Run("lns=[1,2;3,4]") : Run("lnp=[1,2;2,1]") : Run("ly3=[1;2;3]")
        Assert.Contains("非对称矩阵不能用乔累斯基", Run("solveequationcholesky(lns,ly)"))
        ' [1,2;2,1] has eigenvalues 3 and −1, so it is symmetric but not positive definite.
        Assert.Contains("对称矩阵不正定", Run("solveequationcholesky(lnp,ly)"))
        ' ly3 has 3 rows against lx's 2.
        Assert.Contains("矩阵维数不相符", Run("solveequationcholesky(lx,ly3)"))
    End Sub

    <Fact>
    Public Sub MappingPeaksScatterAndQuadraticForms()
        Run("lv=[1,3,2,5,4]") : Run("lg=[1,2;3,4;5,9]") : Run("lh=[1,2,3]") : Run("lq=[2,1;1,2]")
        ' Values are mapped onto [−1, 1] from min 1 and max 5 by v ↦ (v − 3)/2.
        Same({-1, 0, -0.5, 1, 0.5}, Run("valuemapping(lv)"))
        ' Values are mapped into [0, 10] from min 1 and max 9 by 10(v − 1)/8, so 2 goes to 1.25.
        Same({0, 1.25, 2.5, 3.75, 5, 10}, Run("valuemapping(lg,0,10)"))
        ' Each column is mapped on its own: column 2, [2,4,9], maps 4 to 2·(4−2)/7 − 1 = −3/7.
        Same({-1, -1, 0, -3 / 7, 1, 1}, Run("valuemappingcol(lg)"))
        Same({-1, 1, -1, 1, -1, 1}, Run("valuemappingrow(lg)"))
        ' These are the values larger than both neighbours: 3 and 5.
        Same({3, 5}, Run("maxpeakvalue(lv)"))
        Same({2}, Run("minpeakvalue(lv)"))
        ' Columns are centred on their means 3 and 5, and the products of the deviations sum to 8,
        ' 14 and 26.
        Same({8, 14, 14, 26}, Run("scatter(lg)"))
        Same({6}, Run("mulsum(lh)"))
        ' The sum of the products of every pair is 1·2 + 1·3 + 2·3 = 11.
        Same({11}, Run("mulsum(lh,2)"))
        ' lq has eigenvalues 3 and 1, which are the coefficients of the diagonal form.
        Assert.Contains("f=3*y(0)^2+y(1)^2", Run("quadratic(lq)"))
    End Sub

    ' The product of two stored variables, through the console's mul.
    Private Shared Function Product(ByVal a As String, ByVal b As String) As Double()
        Return Values(Run("mul(" & a & "," & b & ")"))
    End Function

    <Fact>
    Public Sub DecompositionsMultiplyBack()
        Dim a() As Double = {1, 2, 3, 4}, identity() As Double = {1, 0, 0, 1}
        Run("lda=[1,2;3,4]") : Run("lds=[4,2;2,3]") : Run("ldh=[1,2,3;4,5,6;7,8,10]")
        ' L = [2,0;1,√2] gives L·Lᵀ = [4,2;2,3].
        Same({2, 0, 1, Math.Sqrt(2)}, Run("llt(lds)"))
        For Each command As String In {"lu", "lu2", "qr", "qr2"}
            Run(command & "(lda)")
            ' lu stores its factors in the variables l and u, and qr in q and r; their product
            ' must give lda again.
            Same(a, Product(If(command.StartsWith("lu"), "l", "q"), If(command.StartsWith("lu"), "u", "r")))
        Next
        Run("lqt=q'")
        ' q is orthogonal, so qᵀ·q is the identity.
        Same(identity, Product("lqt", "q"))
        For Each command As String In {"lup", "lup2"}
            Run(command & "(lda)")
            ' With pivoting, the factors give p·lda rather than lda.
            Same(Product("p", "lda"), Product("l", "u"))
        Next
        Run("lupq(lda)") : Run("ldp=mul(p,lda)")
        ' lupq permutes the columns too, so p·lda·q = l·u.
        Same(Product("ldp", "q"), Product("l", "u"))
        Run("svd(lda)") : Run("ldu=mul(u,s)") : Run("ldv=v'")
        ' u·s·vᵀ rebuilds lda.
        Same(a, Product("ldu", "ldv"))
        Same({5.46498570421904, 0.36596619062625}, Run("svd2(lda)"))
        For Each command As String In {"schmidt", "orth"}
            Run("ldo=" & command & "(lda)") : Run("ldot=ldo'")
            ' Both return orthonormal columns, so ldoᵀ·ldo is the identity.
            Same(identity, Product("ldot", "ldo"))
        Next
        Run("rpd(lda)")
        Same(a, Product("u", "r"))
        Run("lpd(lda)")
        Same(a, Product("r", "v"))
        Run("gs(lda)")
        Same(a, Product("g", "s"))
        ' Hessenberg and Schur forms keep the trace and have zeros where their shape says.
        For Each command As String In {"hess", "schur"}
            Dim t() As Double = Values(Run(command & "(ldh)"))
            ' The trace of ldh is 1 + 5 + 10 = 16. Read row by row, t(6) is entry (3,1).
            Assert.True(Math.Abs(t(0) + t(4) + t(8) - 16) < 0.000000001)
            Assert.Equal(0, t(6))
            ' The Schur form is also zero at (2,1) and (3,2), which are t(3) and t(7).
            If command = "schur" Then Assert.True(t(3) = 0 AndAlso t(7) = 0)
        Next
    End Sub

    <Fact>
    Public Sub DecompositionErrors()
        Run("lde=[1,2;3,4]") : Run("ldr=[1,2,3;4,5,6]") : Run("ldz=[1,2;2,4]")
        Assert.Contains("乔累斯基分解失败,因为本矩阵不正定", Run("llt(lde)"))
        Assert.Contains("只有方阵才能LU分解", Run("lu(ldr)"))
        ' ldz is singular, and LU, QR and the right polar decomposition all refuse it.
        Assert.Contains("LU分解失败", Run("lu(ldz)"))
        Assert.Contains("QR分解失败", Run("qr(ldz)"))
        Assert.Contains("右极分解失败", Run("rpd(ldz)"))
    End Sub

    <Fact>
    Public Sub Eigenproblems()
        Dim root As Double = Math.Sqrt(0.5)
        Run("lew=[2,1;1,2]") : Run("ler=[0,-1;1,0]") : Run("lep=[1,1,-2]") : Run("len=[1,2,3;4,5,6]")
        ' Each eigenvalue of lew is a row of its real and imaginary parts: 3 and 1, both real.
        Same({3, 0, 1, 0}, Run("eig(lew)"))
        Same({3, 0, 1, 0}, Run("eig(lew,100,7)"))
        ' A complex pair: real and imaginary columns, +i first.
        Same({0, 1, 0, -1}, Run("eig(ler)"))
        Same({3, 1}, Run("eigs(lew)"))
        ' The unit eigenvectors are the columns: [√½,√½] for 3 and [√½,−√½] for 1.
        Same({root, root, root, -root}, Run("eigs2(lew)"))
        Same({root, root, root, -root}, Run("eigs2(lew,10)"))
        Same({root, root}, Run("eigtor(lew,3)"))
        ' 2 is not an eigenvalue of lew.
        Assert.Contains("你给的值不是此矩阵的特征值", Run("eigtor(lew,2)"))
        ' polyroot's roots are the eigenvalues of the companion matrix, by descending modulus.
        Same({-2, 0, 1, 0}, Run("polyroot(lep)"))
        ' A repeated eigenvalue gets as many Jordan blocks as it has independent eigenvectors.
        Run("lej=[2,1,0;0,2,0;0,0,2]")
        ' lej is already in Jordan form, so it comes back unchanged.
        Same({2, 1, 0, 0, 2, 0, 0, 0, 2}, Run("jordan(lej)"))
        Assert.Contains("只支持求方阵的特征值", Run("eig(len)"))
        Assert.Contains("只支持求对称矩阵的特征值", Run("eigs(ler)"))
    End Sub

    <Fact>
    Public Sub SparseMatrices()
        Run("lsa=[4,0;0,5]") : Run("lsd=sparse(lsa)") : Run("lsb=[8;10]")
        ' col and row are read as stored variables alongside lsd, and the diagonal system 4x = 8,
        ' 5y = 10 gives [2,2].
        Same({2, 2}, Run("spsolve(lsd,col,row,lsb)"))
        Same({2}, Run("sprank(lsd,col,row)"))
        ' Profile storage of [4,1;1,3]: row 1 holds 4, row 2 holds 1 and 3.
        Run("lpa=[4,1,3]") : Run("lpi=[0,1,3]") : Run("lpb=[5;4]")
        ' [4,1;1,3]·[1;1] = [5;4].
        Same({1, 1}, Run("solveequationspvarbandw(lpa,lpi,lpb)"))
        ' Triplets (value, row, column) of the same matrix.
        Run("lcg=[4,1,1;1,1,2;1,2,1;3,2,2]")
        Same({1, 1}, Run("spsolveequationcg(lcg,lpb)"))
        Run("lpw=[1,1,1;10,2,2]")
        Run("speigvaluerp(lpw,2,1000,1e-14)")
        ' lpw's triplets describe diag(1,10), and its largest eigenvalue is read from
        ' max_eig_value.
        Same({10}, Run("disp(max_eig_value)"))
    End Sub
End Class
