Partial Public Class ClassMatrix
#Region "模糊矩阵"
    ''' <summary>
    ''' 0 when every element lies in [0,1]; otherwise the first element, row by row, that does not.
    ''' </summary>
    Public Function FuzzyIsMatrix(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer) As Double
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                If A(i, j) < 0 Or A(i, j) > 1 Then Return A(i, j)
            Next
        Next
        Return 0
    End Function

    ''' <summary>The complement 1 - a of each element.</summary>
    Public Sub FuzzyResidual(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer, ByRef R(,) As Double)
        ReDim R(m - 1, n - 1)
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                R(i, j) = 1 - A(i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Bit flags of a square fuzzy relation: 1 reflexive (a(i,i) = 1), 2 symmetric, 4 transitive
    ''' (the max-min square A∘A is contained in A).
    ''' </summary>
    Public Function FuzzyProperty(ByVal A(,) As Double, ByVal n As Integer) As Integer
        Dim Reflexive As Boolean = True, Symmetric As Boolean = True, Transitive As Boolean = True
        Dim i, j, k As Integer
        For i = 0 To n - 1
            If A(i, i) <> 1 Then Reflexive = False
            For j = 0 To n - 1
                If A(i, j) <> A(j, i) Then Symmetric = False
                For k = 0 To n - 1
                    If Math.Min(A(i, k), A(k, j)) > A(i, j) Then Transitive = False
                Next
            Next
        Next
        Return If(Reflexive, 1, 0) + If(Symmetric, 2, 0) + If(Transitive, 4, 0)
    End Function

    ''' <summary>The λ-cut matrix: 1 where a >= λ, else 0.</summary>
    Public Sub FuzzyCut(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer, ByVal lambda As Double, ByRef R(,) As Double)
        ReDim R(m - 1, n - 1)
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                If A(i, j) >= lambda Then R(i, j) = 1
            Next
        Next
    End Sub

    ''' <summary>Element-wise minimum.</summary>
    Public Sub FuzzyIntersection(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByRef R(,) As Double)
        ReDim R(m - 1, n - 1)
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                R(i, j) = Math.Min(A(i, j), B(i, j))
            Next
        Next
    End Sub

    ''' <summary>Element-wise maximum.</summary>
    Public Sub FuzzyUnion(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByRef R(,) As Double)
        ReDim R(m - 1, n - 1)
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                R(i, j) = Math.Max(A(i, j), B(i, j))
            Next
        Next
    End Sub

    ''' <summary>The max-min composition of A (m×n) and B (n×p).</summary>
    Public Sub FuzzyMul(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByVal p As Integer, ByRef R(,) As Double)
        ReDim R(m - 1, p - 1)
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To p - 1
                For k As Integer = 0 To n - 1
                    R(i, j) = Math.Max(R(i, j), Math.Min(A(i, k), B(k, j)))
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Solves A∘X = B (A m×n, B m×p) for the greatest X (n×p): x(j,k) is the least of a(i,j) α b(i,k)
    ''' over i, where a α b is 1 for a &lt;= b and b otherwise. False when that X does not give B back,
    ''' for then no X does.
    ''' </summary>
    Public Function FuzzySolve(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByVal p As Integer, ByRef X(,) As Double) As Boolean
        Dim i, j, k As Integer, R(,) As Double = Nothing
        ReDim X(n - 1, p - 1)
        For j = 0 To n - 1
            For k = 0 To p - 1
                X(j, k) = 1
                For i = 0 To m - 1
                    If A(i, j) > B(i, k) Then X(j, k) = Math.Min(X(j, k), B(i, k))
                Next
            Next
        Next
        FuzzyMul(A, X, m, n, p, R)
        For i = 0 To m - 1
            For k = 0 To p - 1
                If R(i, k) <> B(i, k) Then Return False
            Next
        Next
        Return True
    End Function

    ''' <summary>The weighted Minkowski distance (Σ w·|a-b|^p)^(1/p); p = 1 is the Hamming distance.</summary>
    Public Function FuzzyDistance(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByVal p As Double, ByVal W(,) As Double) As Double
        Dim s As Double
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                s += W(i, j) * Math.Abs(A(i, j) - B(i, j)) ^ p
            Next
        Next
        Return s ^ (1 / p)
    End Function

    ''' <summary>Closeness degree, method 1: the Hamming closeness 1 - Σ|a-b| / N.</summary>
    Public Function FuzzyClose(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer) As Double
        Dim s As Double
        For i As Integer = 0 To mUpper
            For j As Integer = 0 To nUpper
                s += Math.Abs(A(i, j) - B(i, j))
            Next
        Next
        Return 1 - s / ((mUpper + 1) * (nUpper + 1))
    End Function

    ''' <summary>Closeness degree, method 2: the Euclidean closeness 1 - √(Σ(a-b)² / N).</summary>
    Public Function FuzzyClose2(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer) As Double
        Dim s As Double
        For i As Integer = 0 To mUpper
            For j As Integer = 0 To nUpper
                s += (A(i, j) - B(i, j)) ^ 2
            Next
        Next
        Return 1 - Math.Sqrt(s / ((mUpper + 1) * (nUpper + 1)))
    End Function

    ''' <summary>
    ''' Closeness degree, method 3: the lattice closeness ((A•B) + 1 - (A⊙B)) / 2, with the inner
    ''' product A•B = max min(a,b) and the outer product A⊙B = min max(a,b).
    ''' </summary>
    Public Function FuzzyClose4(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer) As Double
        Dim Inner As Double = 0, Outer As Double = 1
        For i As Integer = 0 To mUpper
            For j As Integer = 0 To nUpper
                Inner = Math.Max(Inner, Math.Min(A(i, j), B(i, j)))
                Outer = Math.Min(Outer, Math.Max(A(i, j), B(i, j)))
            Next
        Next
        Return (Inner + 1 - Outer) / 2
    End Function

    ''' <summary>Closeness degree, method 4: the max-min closeness Σmin(a,b) / Σmax(a,b).</summary>
    Public Function FuzzyClose8(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer) As Double
        Dim Low, High As Double
        For i As Integer = 0 To mUpper
            For j As Integer = 0 To nUpper
                Low += Math.Min(A(i, j), B(i, j))
                High += Math.Max(A(i, j), B(i, j))
            Next
        Next
        Return Low / High
    End Function

    ''' <summary>The Hamming fuzziness (2/N)·Σ|a - a0.5|, a0.5 being 1 for a >= 0.5 and 0 otherwise.</summary>
    Public Function FuzzyAmbiguity(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer) As Double
        Dim s As Double
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                s += Math.Min(A(i, j), 1 - A(i, j))
            Next
        Next
        Return 2 * s / (m * n)
    End Function

    ''' <summary>The Euclidean fuzziness (2/√N)·√(Σ(a - a0.5)²).</summary>
    Public Function FuzzyAmbiguity2(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer) As Double
        Dim s As Double
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                s += Math.Min(A(i, j), 1 - A(i, j)) ^ 2
            Next
        Next
        Return 2 * Math.Sqrt(s / (m * n))
    End Function
#End Region

#Region "数独与填数游戏"
    ''' <summary>
    ''' Solves a 9×9 Sudoku, 0 marking a blank. Returns 0 when A is not 9×9, 1 for a value that is
    ''' not a whole number from 0 to 9, 2 when the givens repeat in a row, column or box, 3 when no
    ''' solution exists, and 4 with the solved grid in S.
    ''' </summary>
    Public Function Sudoku9(ByVal A(,) As Double, ByVal m As Integer, ByRef S(,) As Double) As Integer
        If m <> 9 Or A.Length <> 81 Then Return 0
        Dim Grid(80), RowUsed(8), ColumnUsed(8), BoxUsed(8) As Integer
        Dim i, Bit As Integer
        For i = 0 To 80
            If A(i \ 9, i Mod 9) < 0 Or A(i \ 9, i Mod 9) > 9 Or A(i \ 9, i Mod 9) <> Math.Floor(A(i \ 9, i Mod 9)) Then Return 1
            Grid(i) = A(i \ 9, i Mod 9)
        Next
        For i = 0 To 80
            If Grid(i) > 0 Then
                Bit = 1 << Grid(i)
                If (RowUsed(i \ 9) Or ColumnUsed(i Mod 9) Or BoxUsed(SudokuBox(i))) And Bit Then Return 2
                RowUsed(i \ 9) = RowUsed(i \ 9) Or Bit
                ColumnUsed(i Mod 9) = ColumnUsed(i Mod 9) Or Bit
                BoxUsed(SudokuBox(i)) = BoxUsed(SudokuBox(i)) Or Bit
            End If
        Next
        If Not SudokuFill(Grid, RowUsed, ColumnUsed, BoxUsed) Then Return 3
        ReDim S(8, 8)
        For i = 0 To 80
            S(i \ 9, i Mod 9) = Grid(i)
        Next
        Return 4
    End Function

    Private Function SudokuBox(ByVal i As Integer) As Integer
        Return (i \ 27) * 3 + (i Mod 9) \ 3
    End Function

    ''' <summary>
    ''' Backtracking that always fills the blank with the fewest candidates first; the masks hold
    ''' bit d for each digit d already used in a row, column and box.
    ''' </summary>
    Private Function SudokuFill(ByVal Grid() As Integer, ByVal RowUsed() As Integer, ByVal ColumnUsed() As Integer, ByVal BoxUsed() As Integer) As Boolean
        Dim i, d, Best As Integer, Free, BestFree, BestCount, Count As Integer
        Best = -1 : BestCount = 10
        For i = 0 To 80
            If Grid(i) = 0 Then
                Free = Not (RowUsed(i \ 9) Or ColumnUsed(i Mod 9) Or BoxUsed(SudokuBox(i)))
                Count = 0
                For d = 1 To 9
                    If Free And (1 << d) Then Count += 1
                Next
                If Count < BestCount Then Best = i : BestCount = Count : BestFree = Free
                If Count = 0 Then Return False
            End If
        Next
        If Best = -1 Then Return True
        For d = 1 To 9
            If BestFree And (1 << d) Then
                Grid(Best) = d
                RowUsed(Best \ 9) = RowUsed(Best \ 9) Xor (1 << d)
                ColumnUsed(Best Mod 9) = ColumnUsed(Best Mod 9) Xor (1 << d)
                BoxUsed(SudokuBox(Best)) = BoxUsed(SudokuBox(Best)) Xor (1 << d)
                If SudokuFill(Grid, RowUsed, ColumnUsed, BoxUsed) Then Return True
                RowUsed(Best \ 9) = RowUsed(Best \ 9) Xor (1 << d)
                ColumnUsed(Best Mod 9) = ColumnUsed(Best Mod 9) Xor (1 << d)
                BoxUsed(SudokuBox(Best)) = BoxUsed(SudokuBox(Best)) Xor (1 << d)
            End If
        Next
        Grid(Best) = 0
        Return False
    End Function

    ''' <summary>Copies A into the pre-sized Short grid R; False when a value does not fit a Short.</summary>
    Public Function DoubleToInteger(ByVal A(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer, ByRef R(,) As Short) As Boolean
        For i As Integer = 0 To mUpper
            For j As Integer = 0 To nUpper
                If A(i, j) < Short.MinValue Or A(i, j) > Short.MaxValue Then Return False
                R(i, j) = A(i, j)
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Kakuro (Cross-Sum). A cell is a clue cell when up or down is not 0 there, and a white cell
    ''' otherwise. As in the printed puzzle, up holds the upper-right number of a clue cell, the sum
    ''' of the white run to its right, and down the lower-left number, the sum of the run below it;
    ''' a number of 0 or less (such as -1 for a plain black cell) sets no sum. Each run takes
    ''' distinct digits 1 to 9. answer may hold digits already known; it comes back with every white
    ''' cell filled and 0 in the clue cells. False when no filling exists or a given digit is not 1-9.
    ''' </summary>
    Public Function Kakuro(ByRef answer(,) As Short, ByVal down(,) As Short, ByVal up(,) As Short, ByVal mUpper As Integer, ByVal nUpper As Integer) As Boolean
        Dim Cells As Integer = (mUpper + 1) * (nUpper + 1), i, j, c As Integer
        Dim K As New KakuroRuns(Cells)
        For i = 0 To mUpper
            For j = 0 To nUpper
                c = i * (nUpper + 1) + j
                If up(i, j) <> 0 Or down(i, j) <> 0 Then
                    K.RowRun(c) = -1
                    answer(i, j) = 0
                Else
                    If answer(i, j) < 0 Or answer(i, j) > 9 Then Return False
                    ' A white cell continues the run of its white neighbour to the left (above), or
                    ' starts a new run that takes its sum from the clue cell there.
                    If j > 0 AndAlso K.RowRun(c - 1) >= 0 Then
                        K.RowRun(c) = K.RowRun(c - 1)
                    Else
                        K.RowRun(c) = K.NewRun(If(j > 0, up(i, j - 1), 0))
                    End If
                    If i > 0 AndAlso K.RowRun(c - nUpper - 1) >= 0 Then
                        K.ColumnRun(c) = K.ColumnRun(c - nUpper - 1)
                    Else
                        K.ColumnRun(c) = K.NewRun(If(i > 0, down(i - 1, j), 0))
                    End If
                    K.Left(K.RowRun(c)) += 1
                    K.Left(K.ColumnRun(c)) += 1
                End If
            Next
        Next
        ' The digits already given are entered before the search.
        For c = 0 To Cells - 1
            If K.RowRun(c) >= 0 AndAlso answer(c \ (nUpper + 1), c Mod (nUpper + 1)) > 0 Then
                If Not K.Place(c, answer(c \ (nUpper + 1), c Mod (nUpper + 1))) Then Return False
            End If
        Next
        If Not K.Fill(0) Then Return False
        For c = 0 To Cells - 1
            If K.RowRun(c) >= 0 Then answer(c \ (nUpper + 1), c Mod (nUpper + 1)) = K.Digit(c)
        Next
        Return True
    End Function

    ''' <summary>
    ''' The runs of a Kakuro grid: for each cell its row run (-1 for a clue cell), column run and
    ''' digit; for each run the part of its sum still missing (HasSum False for a run without a
    ''' sum), the number of its cells still blank and a mask with bit d set for each digit d used.
    ''' </summary>
    Private Class KakuroRuns
        Public RowRun(), ColumnRun(), Digit(), Sum(), Left(), Used() As Integer
        Public HasSum() As Boolean
        Private Count As Integer

        Public Sub New(ByVal Cells As Integer)
            ReDim RowRun(Cells - 1), ColumnRun(Cells - 1), Digit(Cells - 1)
            ReDim Sum(2 * Cells), Left(2 * Cells), Used(2 * Cells), HasSum(2 * Cells)
        End Sub

        Public Function NewRun(ByVal Clue As Integer) As Integer
            Sum(Count) = Clue
            HasSum(Count) = Clue > 0
            Count += 1
            Return Count - 1
        End Function

        ''' <summary>Fills the blank white cells from c on, in order.</summary>
        Public Function Fill(ByVal c As Integer) As Boolean
            Do While c < Digit.Length AndAlso (RowRun(c) < 0 OrElse Digit(c) > 0)
                c += 1
            Loop
            If c = Digit.Length Then Return True
            For d As Integer = 1 To 9
                If Place(c, d) Then
                    If Fill(c + 1) Then Return True
                    Remove(RowRun(c), d)
                    Remove(ColumnRun(c), d)
                    Digit(c) = 0
                End If
            Next
            Return False
        End Function

        ''' <summary>Puts d into cell c when both its runs can take it.</summary>
        Public Function Place(ByVal c As Integer, ByVal d As Integer) As Boolean
            If Not Fits(RowRun(c), d) Then Return False
            Put(RowRun(c), d)
            If Not Fits(ColumnRun(c), d) Then
                Remove(RowRun(c), d)
                Return False
            End If
            Put(ColumnRun(c), d)
            Digit(c) = d
            Return True
        End Function

        ''' <summary>d is new in run r, and the rest of its sum can still be made of unused digits.</summary>
        Private Function Fits(ByVal r As Integer, ByVal d As Integer) As Boolean
            If Used(r) And (1 << d) Then Return False
            If Not HasSum(r) Then Return True
            Dim Need As Integer = Sum(r) - d, Blank As Integer = Left(r) - 1, Mask As Integer = Used(r) Or (1 << d)
            Dim Low, High, k, n As Integer
            For k = 1 To 9
                If n < Blank AndAlso (Mask And (1 << k)) = 0 Then Low += k : n += 1
            Next
            If n < Blank Then Return False
            n = 0
            For k = 9 To 1 Step -1
                If n < Blank AndAlso (Mask And (1 << k)) = 0 Then High += k : n += 1
            Next
            Return Need >= Low And Need <= High
        End Function

        Private Sub Put(ByVal r As Integer, ByVal d As Integer)
            Used(r) = Used(r) Or (1 << d)
            Left(r) -= 1
            Sum(r) -= d
        End Sub

        Private Sub Remove(ByVal r As Integer, ByVal d As Integer)
            Used(r) = Used(r) And Not (1 << d)
            Left(r) += 1
            Sum(r) += d
        End Sub
    End Class

    ''' <summary>
    ''' numbergame: combines all the numbers, in any order and with any brackets, into an expression
    ''' equal to target within eps. top starts the search with the numbers as their own texts;
    ''' otherwise expr holds the texts of nums separated by tabs, and depth counts the combinations
    ''' already made. type chooses the operators as a product of primes: a multiple of 2 allows +,
    ''' of 3 -, of 5 *, of 7 /, so 210 allows all four. "" when there is none.
    ''' </summary>
    Public Function FillNumberGame(ByVal top As Boolean, ByVal nums() As Double, ByVal expr As String, ByVal depth As Integer, ByVal target As Double, ByVal type As Integer, ByVal eps As Double) As String
        Dim Texts() As String
        If top Then
            ReDim Texts(nums.Length - 1)
            For i As Integer = 0 To nums.Length - 1
                Texts(i) = nums(i).ToString
            Next
        Else
            Texts = expr.Split(vbTab)
        End If
        Return NumberGameStep(nums, Texts, New Boolean(nums.Length - 1) {}, depth, False, target, type, eps)
    End Function

    ''' <summary>
    ''' numbergame2: the numbers keep their order and each gap gets an operator, evaluated with the
    ''' usual precedence and no brackets. work(k) holds the operator before nums(k) (0 +, 1 -, 2 *,
    ''' 3 /) and depth the number of gaps chosen so far; type and eps as in FillNumberGame.
    ''' </summary>
    Public Function FillNumberGame4(ByVal nums() As Double, ByVal work() As Double, ByVal type As Integer, ByVal eps As Double, ByVal target As String, ByVal depth As Integer) As String
        Dim k As Integer, Total, Term As Double, Text As String
        If depth = nums.Length - 1 Then
            Term = nums(0) : Text = nums(0).ToString
            For k = 1 To depth
                If work(k) < 2 Then
                    Total += Term
                    Term = If(work(k) = 0, nums(k), -nums(k))
                ElseIf work(k) = 2 Then
                    Term *= nums(k)
                Else
                    If nums(k) = 0 Then Return ""
                    Term /= nums(k)
                End If
                Text &= "+-*/".Chars(work(k)) & nums(k).ToString
            Next
            If Math.Abs(Total + Term - CDbl(target)) <= eps Then Return Text
            Return ""
        End If
        For k = 0 To 3
            If type Mod NumberGamePrimes(k) = 0 Then
                work(depth + 1) = k
                Text = FillNumberGame4(nums, work, type, eps, target, depth + 1)
                If Text <> "" Then Return Text
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' numbergame4 and numbergame8: the numbers keep their order, with any brackets. With eight,
    ''' neighbouring plain numbers (whole and not negative) may also be written together as one
    ''' number, 1 and 2 as 12. type and eps as in FillNumberGame.
    ''' </summary>
    Public Function FillNumberGame2Or8(ByVal nums() As Double, ByVal target As Double, ByVal type As Integer, ByVal eps As Double, ByVal eight As Boolean) As String
        Dim Texts(nums.Length - 1) As String, Plain(nums.Length - 1) As Boolean
        For i As Integer = 0 To nums.Length - 1
            Texts(i) = nums(i).ToString
            Plain(i) = eight AndAlso nums(i) >= 0 AndAlso nums(i) = Math.Floor(nums(i))
        Next
        Return NumberGameStep(nums, Texts, Plain, 0, True, target, type, eps)
    End Function

    Private ReadOnly NumberGamePrimes() As Integer = {2, 3, 5, 7}

    ''' <summary>
    ''' Replaces two of the values by their result and searches on until one value is left. Ordered
    ''' combines only neighbours, left before right; otherwise any pair in either order. Plain marks
    ''' the values that may still be written together with a plain neighbour.
    ''' </summary>
    Private Function NumberGameStep(ByVal v() As Double, ByVal t() As String, ByVal Plain() As Boolean, ByVal depth As Integer, ByVal Ordered As Boolean, ByVal target As Double, ByVal type As Integer, ByVal eps As Double) As String
        Dim n As Integer = v.Length, i, j, k, op As Integer, a, b As Double, s As String
        If n = 1 Then
            If Math.Abs(v(0) - target) > eps Then Return ""
            ' Every operator wrapped its result in brackets, which the whole expression does not need.
            If depth > 0 AndAlso t(0).StartsWith("(") Then Return Mid(t(0), 2, t(0).Length - 2)
            Return t(0)
        End If
        Dim v2(n - 2) As Double, t2(n - 2) As String, p2(n - 2) As Boolean
        For i = 0 To n - 2
            For j = i + 1 To If(Ordered, i + 1, n - 1)
                ' The other values keep their order; the result takes position i.
                k = 0
                For op = 0 To n - 1
                    If op <> j Then v2(k) = v(op) : t2(k) = t(op) : p2(k) = Plain(op) : k += 1
                Next
                For op = 0 To 6
                    a = v(i) : b = v(j) : s = t(i) & vbTab & t(j)
                    ' 2 and 5 are - and / with the operands swapped, which only the unordered game uses.
                    If op = 2 Or op = 5 Then
                        If Ordered Then Continue For
                        a = v(j) : b = v(i) : s = t(j) & vbTab & t(i)
                    End If
                    p2(i) = False
                    If op = 6 Then
                        If Not (Plain(i) And Plain(j)) Then Continue For
                        t2(i) = s.Replace(vbTab, "")
                        v2(i) = CDbl(t2(i))
                        p2(i) = True
                    Else
                        If type Mod NumberGamePrimes("+-*/".IndexOf("+--*//".Chars(op))) <> 0 Then Continue For
                        If op = 0 Then
                            v2(i) = a + b
                        ElseIf op < 3 Then
                            v2(i) = a - b
                        ElseIf op = 3 Then
                            v2(i) = a * b
                        Else
                            If b = 0 Then Continue For
                            v2(i) = a / b
                        End If
                        t2(i) = "(" & s.Replace(vbTab, "+--*//".Chars(op)) & ")"
                    End If
                    s = NumberGameStep(v2, t2, p2, depth + 1, Ordered, target, type, eps)
                    If s <> "" Then Return s
                Next
                p2(i) = Plain(i)
            Next
        Next
        Return ""
    End Function
#End Region

#Region "几何与力学"
    ''' <summary>The area of the polygon whose vertices are the columns of P (row 0 x, row 1 y).</summary>
    Public Function POlyArea(ByVal P(,) As Double) As Double
        Dim n As Integer = P.Length \ 2, j As Integer, s As Double
        For i As Integer = 0 To n - 1
            j = (i + 1) Mod n
            s += P(0, i) * P(1, j) - P(0, j) * P(1, i)
        Next
        Return Math.Abs(s) / 2
    End Function

    ''' <summary>The centroid of the polygon with vertices (x(i), y(i)), as the column [cx; cy].</summary>
    Public Function PolyCentroid(ByVal x() As Double, ByVal y() As Double) As Double(,)
        Dim n As Integer = x.Length, j As Integer, c, Twice, Cx, Cy As Double
        For i As Integer = 0 To n - 1
            j = (i + 1) Mod n
            c = x(i) * y(j) - x(j) * y(i)
            Twice += c
            Cx += (x(i) + x(j)) * c
            Cy += (y(i) + y(j)) * c
        Next
        Return New Double(,) {{Cx / (3 * Twice)}, {Cy / (3 * Twice)}}
    End Function

    ''' <summary>
    ''' Second moments of area of the polygon (x(i), y(i)) about the axis through the points
    ''' (a(0), b(0)) and (a(1), b(1)), and about the axis square to it through the first point; their
    ''' sum is the polar moment about that point. They are summed over the triangles that each edge
    ''' makes with the first point.
    ''' </summary>
    Public Function TriangleInertiaMoment(ByVal x() As Double, ByVal y() As Double, ByVal a() As Double, ByVal b() As Double) As Double()
        Dim Length As Double = Math.Sqrt((a(1) - a(0)) ^ 2 + (b(1) - b(0)) ^ 2)
        Dim ux As Double = (a(1) - a(0)) / Length, uy As Double = (b(1) - b(0)) / Length
        Dim n As Integer = x.Length, j As Integer, c, Area, Ixx, Iyy, Ixy, xi, yi, xj, yj As Double
        For i As Integer = 0 To n - 1
            j = (i + 1) Mod n
            xi = x(i) - a(0) : yi = y(i) - b(0) : xj = x(j) - a(0) : yj = y(j) - b(0)
            c = xi * yj - xj * yi
            Area += c
            Ixx += c * (yi * yi + yi * yj + yj * yj)
            Iyy += c * (xi * xi + xi * xj + xj * xj)
            Ixy += c * (xi * yj + 2 * xi * yi + 2 * xj * yj + xj * yi)
        Next
        ' The sums carry the sign of the vertex order; clockwise vertices give negative ones.
        c = Math.Sign(Area)
        Ixx *= c / 12 : Iyy *= c / 12 : Ixy *= c / 24
        ' A point's distance from the axis is x·uy - y·ux, and from the square axis x·ux + y·uy.
        Return New Double() {uy * uy * Iyy + ux * ux * Ixx - 2 * ux * uy * Ixy, ux * ux * Iyy + uy * uy * Ixx + 2 * ux * uy * Ixy}
    End Function
#End Region

#Region "文件"
    ''' <summary>The hex digest of a file: type 1 MD5, 2 SHA1, 3 SHA256, 4 SHA384, 5 SHA512, 6 RIPEMD160.</summary>
    Public Function File_Own_MD5(ByVal path As String, ByVal type As Integer) As String
        Dim Hash As Security.Cryptography.HashAlgorithm
        Select Case type
            Case 1 : Hash = Security.Cryptography.MD5.Create
            Case 2 : Hash = Security.Cryptography.SHA1.Create
            Case 3 : Hash = Security.Cryptography.SHA256.Create
            Case 4 : Hash = Security.Cryptography.SHA384.Create
            Case 5 : Hash = Security.Cryptography.SHA512.Create
            Case Else : Hash = Security.Cryptography.RIPEMD160.Create
        End Select
        Using File As IO.FileStream = IO.File.OpenRead(path)
            Return BitConverter.ToString(Hash.ComputeHash(File)).Replace("-", "")
        End Using
    End Function

    Public Sub GZipCompress(ByVal srcPath As String, ByVal dstPath As String)
        Using Source As IO.FileStream = IO.File.OpenRead(srcPath), Target As New IO.Compression.GZipStream(IO.File.Create(dstPath), IO.Compression.CompressionMode.Compress)
            Source.CopyTo(Target)
        End Using
    End Sub

    Public Sub GZipDeCompress(ByVal srcPath As String, ByVal dstPath As String)
        Using Source As New IO.Compression.GZipStream(IO.File.OpenRead(srcPath), IO.Compression.CompressionMode.Decompress), Target As IO.FileStream = IO.File.Create(dstPath)
            Source.CopyTo(Target)
        End Using
    End Sub

    ''' <summary>
    ''' Shows a saved file to the user: Explorer with the file selected on Windows, elsewhere the
    ''' desktop's opener (xdg-open) on the file's folder. Where neither exists nothing is shown.
    ''' </summary>
    Public Sub GotoFileAndSelectFile(ByVal path As String)
        Try
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Process.Start("explorer.exe", "/select,""" & path & """")
            Else
                Dim Folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(path.Replace("\", "/")))
                Process.Start(New ProcessStartInfo("xdg-open", """" & Folder & """") With {.UseShellExecute = False})
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The text of an HTML file written by SaveAsHtml or SaveHtml: each &lt;P&gt; starts a line, the
    ''' other tags go, and &amp;nbsp, &amp;lt;, &amp;gt; and &amp;amp; become their characters.
    ''' </summary>
    Public Function OpenHtml(ByVal path As String) As String
        Dim s As String = My.Computer.FileSystem.ReadAllText(path, Text.Encoding.Default)
        s = Text.RegularExpressions.Regex.Replace(s, "<P\b[^>]*>", vbLf, Text.RegularExpressions.RegexOptions.IgnoreCase)
        s = Text.RegularExpressions.Regex.Replace(s, "<[^>]*>", "")
        ' The paragraph tags in front of the first line start no line of their own.
        s = s.TrimStart(vbLf.ToCharArray)
        Return s.Replace("&nbsp;", " ").Replace("&nbsp", " ").Replace("&lt;", "<").Replace("&gt;", ">").Replace("&amp;", "&")
    End Function

    ''' <summary>
    ''' Writes the chosen symbols, matrices and complex values (an array may be Nothing) as text in
    ''' the blocks that ReadMatrixVariable reads: matrix{ a=[1 2 ↵ 3 4] }, symbol{ f=x^2 },
    ''' plural{ z=1+2*i }, one variable a line.
    ''' </summary>
    Public Sub Txt_Write(ByVal path As String, ByVal symIdx() As Integer, ByVal mathIdx() As Integer, ByVal pluralIdx() As Integer)
        Dim Text As String = VariableBlock("matrix", 0, mathIdx) & VariableBlock("symbol", 1, symIdx) & VariableBlock("plural", 2, pluralIdx)
        My.Computer.FileSystem.WriteAllText(path, Text, False)
    End Sub

    Private Function VariableBlock(ByVal Title As String, ByVal Kind As Integer, ByVal Index() As Integer) As String
        If Index Is Nothing Then Return ""
        VariableBlock = Title & "{" & vbLf
        For Each i As Integer In Index
            If VariableExists(Kind, i) Then VariableBlock &= VariableText(Kind, i) & vbLf
        Next
        Return VariableBlock & "}" & vbLf
    End Function

    ''' <summary>Slot 0 of the matrix and complex tables may still be empty.</summary>
    Private Function VariableExists(ByVal Kind As Integer, ByVal i As Integer) As Boolean
        Dim f As FormNumber = My.Forms.FormNumber
        If Kind = 0 Then Return f.Math1(i) IsNot Nothing
        If Kind = 2 Then Return f.PluralRunData(i) IsNot Nothing
        Return True
    End Function

    ''' <summary>A variable as one text line (a matrix's rows on lines of their own): name=value.</summary>
    Private Function VariableText(ByVal Kind As Integer, ByVal i As Integer) As String
        Dim f As FormNumber = My.Forms.FormNumber
        If Kind = 1 Then Return f.SymsMath(0, i) & "=" & f.SymsMath(1, i)
        If Kind = 2 Then
            With f.PluralRunData(i)
                Return .Name & "=" & NumberText(.Real) & If(.Imag < 0, "-", "+") & NumberText(Math.Abs(.Imag)) & "*i"
            End With
        End If
        Dim M As Matrix = f.Math1(i), n As Integer = M.K1.Length \ M.m
        VariableText = M.Name & "=["
        For r As Integer = 0 To M.m - 1
            For c As Integer = 0 To n - 1
                VariableText &= If(c = 0, If(r = 0, "", vbLf), " ") & NumberText(M.K1(r, c))
            Next
        Next
        Return VariableText & "]"
    End Function

    ''' <summary>Full precision, with infinities as the console writes them.</summary>
    Private Function NumberText(ByVal d As Double) As String
        If Double.IsPositiveInfinity(d) Then Return "inf"
        If Double.IsNegativeInfinity(d) Then Return "-inf"
        Return d.ToString("R")
    End Function

    ''' <summary>
    ''' Reads a text export: each block goes to the form's ReadMatrixVariable on its own, because its
    ''' patterns run on to the last "}" of the text they are given. The blocks read are shown.
    ''' </summary>
    Public Sub Txt_Read(ByVal path As String)
        Dim f As FormNumber = My.Forms.FormNumber, Shown As String = ""
        Try
            For Each Block As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(My.Computer.FileSystem.ReadAllText(path), "(matrix|symbol|plural){[^}]*}", Text.RegularExpressions.RegexOptions.IgnoreCase)
                f.ReadMatrixVariable(Block.Value)
                Shown &= vbCrLf & Block.Value
            Next
        Catch ex As Exception
            Shown = "导入数据出错:" & ex.Message
        End Try
        If Shown = "" Then Shown = "文件中没有可导入的变量:" & path
        f.DispContant(Shown.TrimStart)
    End Sub

    ''' <summary>
    ''' Binary export: the mark "SK.Stream", then the matrices (count; name, rows, columns, elements
    ''' row by row), the symbols (count; name, text) and the complex values (count; name, real,
    ''' imaginary part).
    ''' </summary>
    Public Sub SK_Write(ByVal path As String, ByVal symIdx() As Integer, ByVal mathIdx() As Integer, ByVal pluralIdx() As Integer)
        Dim f As FormNumber = My.Forms.FormNumber
        Using w As New IO.BinaryWriter(IO.File.Create(path))
            w.Write("SK.Stream")
            For Kind As Integer = 0 To 2
                Dim Index() As Integer = If(Kind = 0, mathIdx, If(Kind = 1, symIdx, pluralIdx))
                If Index Is Nothing Then Index = New Integer() {}
                w.Write(Array.FindAll(Index, Function(i) VariableExists(Kind, i)).Length)
                For Each i As Integer In Index
                    If Not VariableExists(Kind, i) Then Continue For
                    If Kind = 0 Then
                        Dim M As Matrix = f.Math1(i), n As Integer = M.K1.Length \ M.m
                        w.Write(M.Name) : w.Write(CInt(M.m)) : w.Write(n)
                        For r As Integer = 0 To M.m - 1
                            For c As Integer = 0 To n - 1
                                w.Write(M.K1(r, c))
                            Next
                        Next
                    ElseIf Kind = 1 Then
                        w.Write(f.SymsMath(0, i)) : w.Write(f.SymsMath(1, i))
                    Else
                        w.Write(f.PluralRunData(i).Name) : w.Write(f.PluralRunData(i).Real) : w.Write(f.PluralRunData(i).Imag)
                    End If
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Reads a .Stream file written by SK_Write. Only the variables named in names are taken; a name
    ''' that is Nothing, "" or "all" takes every one, and "matrix", "sym" or "plural" every one of
    ''' that kind, as in SaveStream. The variables taken are shown in the console that asked:
    ''' isMatrix True for the matrix console, False for the complex one.
    ''' </summary>
    Public Sub SK_Read(ByVal path As String, ByVal names() As String, ByVal isMatrix As Boolean)
        Dim f As FormNumber = My.Forms.FormNumber, Shown As String = "", Name As String, i, Count As Integer
        Try
            Using r As New IO.BinaryReader(IO.File.OpenRead(path))
                If r.ReadString <> "SK.Stream" Then Throw New IO.InvalidDataException(path)
                For Kind As Integer = 0 To 2
                    Count = r.ReadInt32
                    Do While Count > 0
                        Count -= 1
                        Name = r.ReadString
                        Dim Chosen As Boolean = Array.Exists(names, Function(s) s = "" OrElse s = "all" OrElse s = Name OrElse s = {"matrix", "sym", "plural"}(Kind))
                        If Kind = 0 Then
                            Dim Rows As Integer = r.ReadInt32, Columns As Integer = r.ReadInt32
                            Dim K(Rows - 1, Columns - 1) As Double
                            For Row As Integer = 0 To Rows - 1
                                For Column As Integer = 0 To Columns - 1
                                    K(Row, Column) = r.ReadDouble
                                Next
                            Next
                            If Not Chosen Then Continue Do
                            i = f.MathIndex(Name)
                            f.Math1(i).m = Rows
                            f.Math1(i).SetK(K)
                        ElseIf Kind = 1 Then
                            Dim Text As String = r.ReadString
                            If Not Chosen Then Continue Do
                            i = f.SymIndex(Name)
                            f.SymsMath(1, i) = Text
                        Else
                            Dim Real As Double = r.ReadDouble, Imag As Double = r.ReadDouble
                            If Not Chosen Then Continue Do
                            i = f.PluralIndex(Name)
                            f.PluralRunData(i).Real = Real
                            f.PluralRunData(i).Imag = Imag
                        End If
                        Shown &= vbCrLf & VariableText(Kind, i)
                    Loop
                Next
            End Using
        Catch ex As Exception
            Shown = "导入数据出错:" & ex.Message
        End Try
        If Shown = "" Then Shown = "文件中没有所选的变量:" & path
        If isMatrix Then
            f.DispContant(Shown.TrimStart)
        Else
            f.RichTextBox_express.AppendText(vbCrLf & Shown.TrimStart)
        End If
    End Sub

    ''' <summary>
    ''' count elements of M, taken row by row from the 0-based position start in steps of stepN, as
    ''' a 1×count row.
    ''' </summary>
    Public Function GetDataByIndex(ByVal M As Matrix, ByVal start As Integer, ByVal count As Integer, ByVal stepN As Integer) As Double(,)
        Dim n As Integer = M.K1.Length \ M.m, k As Integer, R(0, count - 1) As Double
        For i As Integer = 0 To count - 1
            k = start + i * stepN
            R(0, i) = M.K1(k \ n, k Mod n)
        Next
        Return R
    End Function
#End Region
End Class
