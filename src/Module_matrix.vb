' Dense matrix routines on zero-based Single arrays: a Gaussian-elimination linear solver,
' product, sum and difference, a Gauss-Jordan inverse, Jacobi and power-method eigen solvers,
' reduction of a stiffness matrix by removed indices, vector re-insertion, and RichTextBox input
' and output. Sizes are always taken from UBound, so an upper bound n means n+1 rows or columns,
' and column vectors are N×1 arrays. EigJacobi and EigPower both call FunMultiple inside their
' iteration loops. FunReduce removes the rows and columns listed in indx and appends the load
' column, while InsertVector merges values back in at listed positions to build a longer vector.
' Bad input is reported in a message box, and the function then returns Nothing.
Option Strict Off
Option Explicit On 
Module Module_matrix

    '用列主元高斯消去法求解线性方程组Ax=b
    'input:N阶 A（N，N）实对称矩阵，b（N,1)
    'output: X(N) 解

    Function FunLinearSolver(ByVal N As Integer, ByRef a(,) As Single, ByRef b(,) As Single) As Single(,)
        ' A1 and B1 are working copies, so elimination never writes into the caller's a and b even
        ' though they are passed ByRef.
        Dim A1(N - 1, N - 1) As Single
        Dim i, j, k, l As Integer
        Dim fls As Integer
        Dim big As Single
        ' RowOrder holds the elimination multiplier for each row below the current pivot, not a
        ' row permutation; only entries k+1 to N-1 are used in each pass.
        Dim RowOrder(N - 1) As Single
        Dim B1(N - 1) As Single
        Dim x(N - 1, 0) As Single
        Dim t As Single

        ' A 1×1 system is divided directly; a zero a(0,0) gives Single infinity or NaN here
        ' instead of going through the fls path.
        If N = 1 Then
            x(0, 0) = b(0, 0) / a(0, 0)
            FunLinearSolver = x
            Exit Function
        End If

        For k = 0 To N - 1
            For l = 0 To N - 1
                A1(k, l) = a(k, l)
            Next l
            B1(k) = b(k, 0)
        Next k
        'Test singality
        fls = 0
        '消元
        For k = 0 To N - 2
            'Find row to switch  to make largest diagonal term
            big = Math.Abs(A1(k, k))         '以（k,k)为主元
            ' Partial pivoting: l ends as the row at or below k with the largest |A1(j,k)|. The
            ' comparison is strict, so ties keep the earlier row; for column values 2, -5, 5 the
            ' -5 row wins.
            l = k
            ' Find max pivot in column k (The largest |A1| value below (k,k))
            For j = k + 1 To N - 1
                If Math.Abs(A1(j, k)) > big Then   '在k列向下搜索更大|A1|主元
                    big = Math.Abs(A1(j, k)) '主元（K/N)
                    l = j
                End If
            Next j

            'Interchange rows to place max element on diagonal line
            If l <> k Then              '换行再交换 b值之间关系 k<->l
                ' Whole rows and the matching B1 entries are swapped together so each equation
                ' keeps its right-hand side.
                For j = 0 To N - 1
                    t = A1(k, j)
                    A1(k, j) = A1(l, j)
                    A1(l, j) = t
                Next j
                t = B1(k)
                B1(k) = B1(l)
                B1(l) = t
            End If

            'Subtract multiples of pivot row from all lower rows
            If A1(k, k) <> 0 Then        '如主元a（kk<>0，则
                ' Example: A1(k,k)=4 and A1(i,k)=2 give a multiplier of 0.5, so half of row k is
                ' taken from row i. Column k below the diagonal is left as is, because back
                ' substitution only reads columns to the right of the diagonal.
                For i = k + 1 To N - 1
                    RowOrder(i) = A1(i, k) / A1(k, k)         'i = 1,...,n-1
                    B1(i) = B1(i) - RowOrder(i) * B1(k)      '行内消元
                    For j = k + 1 To N - 1
                        A1(i, j) = A1(i, j) - RowOrder(i) * A1(k, j)
                    Next j
                Next i
            Else
                ' After the pivot search, a zero pivot means the whole column at and below k is
                ' zero, so the system is marked singular.
                fls = 1                 '如主元=0则未成功
            End If
        Next k                          '( k(i) is now in reduced row echelon form)

        ' Determine whether last row of a is non-zero.
        If A1(N - 1, N - 1) = 0 Then
            ' When fls is 1 the back-substitution branch is skipped and nothing is assigned to the
            ' function, so the caller receives Nothing.
            fls = 1
        Else
            ' The last unknown is solved here, so back substitution can start at row N-2.
            B1(N - 1) = B1(N - 1) / A1(N - 1, N - 1)                  '求解
        End If

        ' Finds x(n) 回代 From the (adjusted) next-to-last row.
        If fls = 1 Then
            'under-determined system - no unique solution x(N)
        Else
            ' Back substitution runs bottom-up: B1(i) for i>k already holds solved unknowns, their
            ' terms are subtracted from B1(k), and the remainder is divided by the pivot.
            For k = N - 2 To 0 Step -1
                For i = k + 1 To N - 1
                    B1(k) = B1(k) - A1(k, i) * B1(i)          '回代求解
                Next i
                'Check for singularity
                If A1(k, k) <> 0 Then
                    B1(k) = B1(k) / A1(k, k)
                End If
            Next k
            ' The solution is returned as an N×1 column to match the shape of b.
            For i = 0 To N - 1
                x(i, 0) = B1(i)
            Next i
            FunLinearSolver = x
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Ordinary matrix product, sized rows of a by columns of b. The inner loop runs over the
    ''' columns of a, so b needs at least that many rows. For example, a 2×3 times a 3×1 gives a
    ''' 2×1. The lowXxx variables hold upper bounds, not lower ones.
    ''' </summary>
    Function FunMultiple(ByRef a(,) As Single, ByRef b(,) As Single) As Single(,)
        Dim lowRowa As Integer
        Dim lowColumna As Integer
        Dim lowColumnb As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim x(,) As Single
        lowRowa = UBound(a, 1)
        lowColumna = UBound(a, 2)
        lowColumnb = UBound(b, 2)
        Erase x
        ReDim x(lowRowa, lowColumnb)

        For i = 0 To lowRowa
            For j = 0 To lowColumnb
                x(i, j) = 0
                For k = 0 To lowColumna
                    x(i, j) = x(i, j) + a(i, k) * b(k, j)
                Next k
            Next j
        Next i
        Return x
    End Function
    ''' <summary>
    ''' Element-wise sum; the result takes the shape of a, and b is read at the same indices.
    ''' </summary>
    Function FunPlus(ByRef a(,) As Single, ByRef b(,) As Single) As Single(,)
        Dim lowRowa As Integer
        Dim lowColumna As Integer
        Dim i As Integer
        Dim j As Integer
        Dim x(,) As Single
        Erase x
        lowRowa = UBound(a, 1)
        lowColumna = UBound(a, 2)
        ReDim x(lowRowa, lowColumna)
        For i = 0 To lowRowa
            For j = 0 To lowColumna
                x(i, j) = a(i, j) + b(i, j)
            Next j
        Next i
        Return x
    End Function
    ''' <summary>
    ''' Element-wise difference a minus b, shaped like a.
    ''' </summary>
    Function FunMinus(ByRef a(,) As Single, ByRef b(,) As Single) As Single(,)
        Dim lowRowa As Integer
        Dim lowColumna As Integer
        Dim i As Integer
        Dim j As Integer
        Dim x(,) As Single
        Erase x
        lowRowa = UBound(a, 1)
        lowColumna = UBound(a, 2)
        ReDim x(lowRowa, lowColumna)
        For i = 0 To lowRowa
            For j = 0 To lowColumna
                x(i, j) = a(i, j) - b(i, j)
            Next j
        Next i
        Return x
    End Function

    ''' <summary>
    ''' The maximum starts at 0, so the result is never negative and an empty array gives 0.
    ''' </summary>
    Function ArrayAbsMax(ByRef a() As Single) As Single
        Dim max As Single
        Dim i As Integer
        max = 0
        For i = 0 To UBound(a)
            max = System.Math.Max(max, Math.Abs(a(i)))
        Next
        ArrayAbsMax = max
    End Function
    ''' <summary>
    ''' The maximum is seeded with a(0), so the array needs at least one element.
    ''' </summary>
    Function ArrayMax(ByRef a() As Single) As Single
        Dim max As Single
        Dim i As Integer
        max = a(0)
        For i = 0 To UBound(a)
            max = System.Math.Max(max, a(i))
        Next
        ArrayMax = max
    End Function
    Function ArrayMin(ByRef a() As Single) As Single
        Dim mini As Single
        Dim i As Integer
        mini = a(0)
        For i = 0 To UBound(a)
            mini = System.Math.Min(mini, a(i))
        Next
        ArrayMin = mini
    End Function

    ''' <summary>
    ''' Integer counterpart of ArrayAbsMax; FunReduce uses it to get the largest index to remove.
    ''' </summary>
    Function ArrayAbsMaxI(ByRef a() As Integer) As Integer
        Dim max As Integer
        Dim i As Integer
        max = 0
        For i = 0 To UBound(a)
            max = System.Math.Max(max, Math.Abs(a(i)))
        Next
        ArrayAbsMaxI = max
    End Function

    ''' <summary>
    ''' The index loops walk indx in ascending order. Each block of kept rows between removed
    ''' indices is shifted up by c, the number of indices already passed. When a For loop ends, VB
    ''' leaves c one past its end, so the tail loops shift by UBound(indx)+1. Example: with n=3 and
    ''' indx={1}, K rows 0, 2 and 3 become K2 rows 0, 1 and 2. K3 is then 3×4: the kept columns plus
    ''' F(0), F(2) and F(3) in column 3.
    ''' </summary>
    Function FunReduce(ByVal K(,) As Single, ByVal F(,) As Single, ByVal indx() As Integer) As Single(,)
        'Function to reduce stiffness matix and reaction load matrix
        Dim i, j As Integer
        Dim n, n1, n2, ind, p As Integer
        Dim K2(,) As Single
        Dim K3(,) As Single
        Dim c As Integer
        n = UBound(K, 1)
        n1 = UBound(K, 2)
        n2 = UBound(F, 1)
        p = UBound(F, 2)
        ind = ArrayAbsMaxI(indx)
        ' K must be square and F must have the same number of rows and exactly one column.
        If (n <> n1) Or (n <> n2) Or (p <> 0) Then
            MessageBox.Show("dimension of matrices wrong, check input!")
            Exit Function
        ElseIf ind > n Then
            MessageBox.Show("Reduce index exceed dimension of matrices, check input!")
            Exit Function
        End If

        ReDim K2(n, n)
        ' K3 has one row for each kept index, plus one extra column that holds the load vector.
        ReDim K3(n - UBound(indx) - 1, n - UBound(indx))

        c = 0
        For i = 0 To indx(c) - 1
            For j = 0 To n
                K2(i, j) = K(i, j)
            Next j
        Next i
        For c = 1 To UBound(indx)
            For i = indx(c - 1) + 1 To indx(c) - 1
                For j = 0 To n
                    K2(i - c, j) = K(i, j)
                Next j
            Next i
        Next c
        For i = indx(UBound(indx)) + 1 To n
            For j = 0 To n
                K2(i - c, j) = K(i, j)
            Next j
        Next i
        ' reduce roll
        c = 0
        ' The column pass reads only the first compacted rows of K2; the rows left over after
        ' compaction are never copied.
        For i = 0 To indx(c) - 1
            For j = 0 To n - UBound(indx) - 1
                K3(j, i) = K2(j, i)

            Next j
            K3(i, n - UBound(indx)) = F(i, 0)
        Next i

        For c = 1 To UBound(indx)
            For i = indx(c - 1) + 1 To indx(c) - 1
                For j = 0 To n - UBound(indx) - 1
                    K3(j, i - c) = K2(j, i)
                Next j
                K3(i - c, n - UBound(indx)) = F(i, 0)
            Next i
        Next c
        For i = indx(UBound(indx)) + 1 To n
            For j = 0 To n - UBound(indx) - 1
                K3(j, i - c) = K2(j, i)
            Next j
            K3(i - c, n - UBound(indx)) = F(i, 0)
        Next i
        Return K3
    End Function

    ''' <summary>
    ''' Clears the box and writes one matrix row per line, tab-separated, in scientific format with
    ''' three decimals.
    ''' </summary>
    Sub FunShowMatrix(ByRef M(,) As Single, ByRef paper As RichTextBox)
        Dim i, j, rowh, colh As Integer
        paper.Clear()
        rowh = UBound(M, 1)
        colh = UBound(M, 2)
        For i = 0 To rowh
            For j = 0 To colh
                paper.AppendText(Format(M(i, j), "e3") & vbTab)
            Next j
            paper.AppendText(vbNewLine)
        Next i
    End Sub
    ''' <summary>
    ''' Writes each element on its own line, in scientific format with two decimals.
    ''' </summary>
    Sub FunShowArray(ByRef M() As Single, ByRef paper As RichTextBox)
        Dim i, collowl As Integer
        paper.Clear()
        collowl = UBound(M, 1)
        For i = 0 To collowl
            paper.AppendText(Format(M(i), "e2") & vbTab)
            paper.AppendText(vbNewLine)
        Next i
    End Sub

    ''' <summary>
    ''' Walks the output positions: when the position equals the next indx entry, the next insx
    ''' value goes there; otherwise the next orix value fills it. Example: orix={a,b}, insx={0} and
    ''' indx={1} give {a,0,b}. indx must be ascending and have at least as many entries as insx.
    ''' </summary>
    Function InsertVector(ByVal insx() As Single, ByVal orix() As Single, ByVal indx() As Integer) As Single()
        Dim outx() As Single
        Dim i, inj, orij As Integer
        Dim flgins As Boolean
        ReDim outx(UBound(insx) + UBound(orix) + 1)   'intial a vector after insertion
        'add a vector rows take place of deleted rows
        i = 0
        inj = 0
        orij = 0
        While i <= UBound(outx)
            flgins = False
            If inj <= UBound(insx) Then
                If i = indx(inj) Then
                    outx(i) = insx(inj)
                    inj = inj + 1
                    flgins = True
                End If
            End If
            If orij <= UBound(orix) And flgins = False Then
                outx(i) = orix(orij)
                orij = orij + 1
                flgins = True
            End If
            i = i + 1
        End While

        Return outx
    End Function

    ''' <summary>
    ''' The row count is capped at the number of text lines. Each line is passed to LineToArray,
    ''' values past column n are ignored, and missing values stay 0. The caller's m is ByVal and is
    ''' not changed.
    ''' </summary>
    Function ReadMatrix(ByVal m As Integer, ByVal n As Integer, ByRef Richtb As RichTextBox) As Single(,)
        Dim i, j As Integer
        Dim Temp() As String
        Dim nr() As Single
        Temp = Richtb.Lines
        m = Math.Min(m, UBound(Temp) + 1)
        Dim x(m - 1, n - 1) As Single
        For i = 0 To m - 1
            nr = LineToArray(Temp(i))
            For j = 0 To Math.Min(n - 1, UBound(nr))
                x(i, j) = nr(j)
            Next j
        Next i
        ReadMatrix = x
    End Function
    ''' <summary>
    ''' Gauss-Jordan inverse on the augmented matrix [A|I], of size (rows+1)×(2·rows+2). Runtime
    ''' errors and a missing pivot both jump to litErr, which shows a message and returns Nothing.
    ''' </summary>
    Function Inverse(ByVal a(,) As Single) As Single(,)
        On Error GoTo litErr
        Dim x(,) As Single
        Dim rows As Integer
        Dim coefl As Single

        Dim id As Integer
        Dim temp As Integer

        rows = UBound(a, 1)
        If rows <> UBound(a, 2) Then
            MessageBox.Show("matrix is not square!")
            Exit Function
        End If

        Dim m((rows), (2 * rows) + 1) As Single
        Dim i, j, col As Integer
        Dim k As Single
        Dim Tmp As Single

        For i = 0 To UBound(a, 1)
            For j = 0 To UBound(a, 2)
                m(i, j) = a(i, j)  'substitute original Matrix into m matrix
            Next
        Next

        'Create identity symboll "I" of [A |I]
        For i = 0 To rows
            For j = 0 To rows
                If i = j Then
                    m(j, i + (rows) + 1) = 1
                Else
                    m(j, i + (rows) + 1) = 0
                End If
            Next
        Next
        'Calculate inverse Matrix
        For j = 0 To rows
            ' Temp is the same variable as temp, since VB names ignore case. A zero pivot is
            ' swapped with the first nonzero row below it. Only columns from j onward are swapped,
            ' because earlier columns of both rows are already cleared.
            If m(j, j) = 0 Then
                Temp = -1
                For id = j To rows
                    If m(id, j) <> 0 Then
                        Temp = id
                        Exit For
                    End If
                Next
                If Temp < 0 Then GoTo litErr
                For i = j To rows * 2 + 1
                    Tmp = m(j, i)
                    m(j, i) = m(Temp, i)
                    m(Temp, i) = Tmp
                Next
            End If
            ' Dividing the pivot row by its pivot makes m(j,j)=1, so each multiplier below is
            ' simply m(i,j). For [[2,0],[0,4]] the right half becomes diag(0.5, 0.25).
            coefl = m(j, j)
            For i = j To 2 * rows + 1
                m(j, i) = m(j, i) / coefl
            Next i
            ' Every row except row j is cleared in column j. The pivot row is skipped by bumping
            ' i, or by leaving the loop when the pivot row is the last row.
            For i = 0 To rows
                If i = j And i = rows Then
                    Exit For
                Else
                    If i = j And i < rows Then
                        i = i + 1
                    End If
                End If
                If m(i, j) <> 0 Then
                    k = m(i, j) / m(j, j)
                    For col = j To 2 * rows + 1
                        m(i, col) = m(i, col) - m(j, col) * k

                    Next
                End If
            Next i

        Next

        ' Once the left half has become the identity, the right half holds the inverse.
        ReDim x(rows, rows)

        For i = 0 To rows
            For j = 0 To rows
                x(i, j) = m(i, rows + j + 1)
            Next
        Next
        Inverse = x
        Exit Function
litErr:
        Dim sMsg As String
        sMsg = "An error occured during the calculation process. Determinant of Matrix [A] is probably equal to zero."
        MsgBox(sMsg, MsgBoxStyle.Critical)
    End Function


    Function EigJacobi(ByVal a(,) As Single) As Single(,)
        ' Find all eigenvalues and eigenvectors of a matrix  by Jacobi method
        'input matrix a
        'output array result: result（0） are eigenvalues , result(1:n) is eigen vector with eigenvalue (j)
        'Function will return Nothing when matrix A is not square matrix

        'Finds max off-diag pivot in const.

        Dim RowOrder As Integer       'Off-diag row
        Dim ColOrder As Integer       'Off-diag column
        Dim m As Single             'Pivot values
        Dim temp As Single
        Dim a1(,) As Single
        Dim c(,) As Single
        Dim d(,) As Single
        Dim tmp(,) As Single
        Dim count As Integer
        Dim n As Integer
        Dim phi As Single
        Dim cosphi As Single
        Dim sinphi As Single
        Dim e As Single
        Dim i As Integer
        Dim j As Integer
        Dim m2(,) As Single
        ' e starts at 1 so the loop is entered. The loop stops after at most 101 rotations, or
        ' once the sum of squares of the off-diagonal entries falls to 1e-4.
        count = 0
        e = 1
        n = UBound(a, 1)
        If n <> UBound(a, 2) Then
            MessageBox.Show("matrix is not square!")
            Exit Function
        Else
            ' c is the current matrix and d the next one. a1 accumulates the rotations, starting
            ' from the identity.
            ReDim c(n, n)               'c=a
            ReDim d(n, n)
            ReDim a1(n, n)
            For i = 0 To n
                a1(i, i) = 1
                For j = 0 To n
                    c(i, j) = a(i, j)
                    d(i, j) = a(i, j)
                Next j
            Next i
            While count <= 100 And e > 0.0001
                count = count + 1

                ' Strict > keeps the first largest off-diagonal entry found in row-major order. If
                ' every off-diagonal entry is zero, the loop exits with the matrix already
                ' diagonal.
                m = 0
                'Searching for largher non-diagonal item in matrix
                For i = 0 To n
                    For j = 0 To n
                        If (i <> j) And (Math.Abs(c(i, j)) > m) Then
                            m = Math.Abs(c(i, j))
                            RowOrder = i
                            ColOrder = j
                        End If
                    Next j
                Next i
                If m = 0 Then Exit While
                '  using default n x n size

                'Determinig phi,cosphi, sinphi
                temp = (c(RowOrder, RowOrder) - c(ColOrder, ColOrder)) / 2 / c(RowOrder, ColOrder)
                ' phi holds the tangent t, the smaller-magnitude root of t²+2·temp·t−1=0; this
                ' choice zeroes entry (p,q) under the update formulas below. When temp is 0, t=1,
                ' so cosphi = sinphi ≈ 0.7071, a 45° rotation.
                If temp = 0 Then
                    phi = 1
                Else
                    phi = Math.Sign(temp) * (Math.Sqrt(System.Math.Pow(temp, 2) + 1) - Math.Abs(temp))
                End If
                cosphi = 1 / Math.Sqrt(System.Math.Pow(phi, 2) + 1)
                sinphi = phi * cosphi

                ' tmp is the full rotation matrix: the identity except at (p,p), (q,q), (p,q) and
                ' (q,p). The updates below compute d = tmp·c·tmpᵀ.
                ReDim tmp(n, n)
                For i = 0 To n
                    tmp(i, i) = 1
                Next
                tmp(RowOrder, RowOrder) = cosphi
                tmp(ColOrder, ColOrder) = cosphi
                tmp(RowOrder, ColOrder) = sinphi
                tmp(ColOrder, RowOrder) = -sinphi
                ' The rotation changes only rows and columns p and q, so d first takes all of c.
                For i = 0 To n
                    For j = 0 To n
                        d(i, j) = c(i, j)
                    Next j
                Next i
                'Calculate New Matrix d after one step
                For i = 0 To n
                    ' Rows p and q are written and mirrored into the columns, which assumes a
                    ' symmetric matrix. The two diagonal entries are overwritten afterwards,
                    ' because the loop gives them one-sided values.
                    d(RowOrder, i) = cosphi * c(RowOrder, i) + sinphi * c(ColOrder, i)   ' dij = Cik *ckj
                    d(i, RowOrder) = d(RowOrder, i)
                    d(ColOrder, i) = -sinphi * c(RowOrder, i) + cosphi * c(ColOrder, i)   ' dij = Cik *ckj
                    d(i, ColOrder) = d(ColOrder, i)
                Next
                d(RowOrder, RowOrder) = cosphi * cosphi * c(RowOrder, RowOrder) + sinphi * sinphi * c(ColOrder, ColOrder) + 2 * cosphi * sinphi * c(RowOrder, ColOrder)
                d(ColOrder, ColOrder) = sinphi * sinphi * c(RowOrder, RowOrder) + cosphi * cosphi * c(ColOrder, ColOrder) - 2 * cosphi * sinphi * c(RowOrder, ColOrder)
                d(RowOrder, ColOrder) = 0
                d(ColOrder, RowOrder) = 0
                'Calculate New Error d after one step
                e = 0
                For i = 0 To n
                    For j = 0 To n
                        If i <> j Then
                            e = e + d(i, j) ^ 2
                        End If
                    Next j
                Next i
                ' Pre-multiplying by tmp gives a1 = R_k…R_1, so d = a1·a·a1ᵀ and row i of a1 pairs
                ' with d(i,i).
                m2 = FunMultiple(tmp, a1)   'after n steps (cos , sin) matrix
                For i = 0 To n
                    For j = 0 To n
                        a1(i, j) = m2(i, j)
                    Next j
                Next i
                ' The rotated matrix becomes the input of the next iteration.
                For i = 0 To n
                    For j = 0 To n
                        c(i, j) = d(i, j)
                    Next j
                Next i

            End While

            ' The output is (n+2) x (n+1). Row 0 holds the diagonal of d, and row i+1 holds row
            ' i of a1.
            Dim out(n + 1, n) As Single
            For i = 0 To n
                out(0, i) = d(i, i)   'diagonal , is eigvalue
                For j = 0 To n
                    out(i + 1, j) = a1(i, j)                 'eigen vector with order columne
                Next
            Next
            EigJacobi = out
        End If


    End Function
    Function EigPower(ByVal a(,) As Single) As Single()
        ' Find largest eigenvalues and eigenvectors of a matrix  by Power method
        'input matrix a , largest eigvalue should be sole.
        'output array result,   result(0) is largest eigenvalues , result(1:n) is eigen vector with eigenvalue (j)

        Dim n As Integer
        Dim m As Single
        Dim k2(,) As Single
        Dim k3(,) As Single
        Dim i As Integer
        Dim j As Integer
        Dim max As Integer
        Dim result() As Single
        Dim lamda As Single
        Dim lamdaOld As Single

        Dim sumx As Single
        n = UBound(a, 1)                        'Dimension=n
        ReDim k3(n, 0)
        ReDim k2(n, 0)

        For i = 0 To n
            k3(i, 0) = 1
        Next i
        lamdaOld = 0                             '补充初值
        lamda = 1
        j = 1
        ' Each pass scales the vector so its largest-magnitude entry is 1, multiplies by a, and
        ' takes the new value at that index as the estimate. Example with a=[[2,0],[0,1]]: (1,1)
        ' becomes (2,1) with an estimate of 2; then (1,0.5) becomes (2,0.5), still 2, and the loop
        ' stops.
        While j <= 200 And Math.Abs(lamda - lamdaOld) >= 0.00001
            lamdaOld = lamda
            sumx = 0.0#
            For i = 0 To n
                If Math.Abs(k3(i, 0)) > sumx Then
                    sumx = Math.Abs(k3(i, 0))
                    max = i
                End If
            Next i                         'Max of k3(i,1)
            m = k3(max, 0)
            For i = 0 To n
                k2(i, 0) = k3(i, 0) / m         'Pow+1 vector #
            Next i
            k3 = FunMultiple(a, k2)
            lamda = k3(max, 0)                        '#
            j = j + 1
        End While                                 'Loop , from return Max and vector
        ' result holds the eigenvalue followed by the last product vector, scaled to unit
        ' Euclidean length.
        ReDim result(n + 1)
        result(0) = lamda
        sumx = 0
        For i = 1 To n + 1
            result(i) = k3(i - 1, 0)
            sumx = sumx + System.Math.Pow(result(i), 2)
        Next
        sumx = Math.Sqrt(sumx)
        For i = 1 To n + 1
            result(i) = result(i) / sumx
        Next
        EigPower = result
    End Function

End Module
