''' <summary>
''' Square-matrix algebra for the sketch calibration in SketchForm.
''' </summary>
Public Class Matrices

    ''' <summary>Inverse of a square matrix, by Gauss-Jordan elimination with partial pivoting.</summary>
    Public Shared Function Inv(ByVal M(,) As Double) As Double(,)
        Dim n As Integer = M.GetLength(0)
        Dim A(n - 1, n - 1) As Double
        Dim R(n - 1, n - 1) As Double
        Dim i, j, k, p As Integer
        Dim t As Double
        ' A is a working copy, so M stays unchanged, and R starts as the identity; each row
        ' operation on A is repeated on R.
        For i = 0 To n - 1
            For j = 0 To n - 1
                A(i, j) = M(i, j)
            Next
            R(i, i) = 1
        Next
        ' Each pass turns column k of A into a unit column, so at the end A is the identity and R
        ' holds the inverse.
        For k = 0 To n - 1
            ' Row with the largest pivot goes up.
            p = k
            For i = k + 1 To n - 1
                ' The largest absolute value in column k is chosen as pivot; for a column of 0.001
                ' and 2, row 1 is swapped up.
                If Math.Abs(A(i, k)) > Math.Abs(A(p, k)) Then p = i
            Next
            If p <> k Then
                For j = 0 To n - 1
                    t = A(k, j) : A(k, j) = A(p, j) : A(p, j) = t
                    t = R(k, j) : R(k, j) = R(p, j) : R(p, j) = t
                Next
            End If
            ' The pivot is kept in t first, because A(k, k) itself changes inside the loop.
            t = A(k, k)
            For j = 0 To n - 1
                A(k, j) = A(k, j) / t
                R(k, j) = R(k, j) / t
            Next
            For i = 0 To n - 1
                If i <> k Then
                    ' t is read before row i changes; subtracting t times row k sets A(i, k) to 0.
                    t = A(i, k)
                    For j = 0 To n - 1
                        A(i, j) = A(i, j) - t * A(k, j)
                        R(i, j) = R(i, j) - t * R(k, j)
                    Next
                End If
            Next
        Next
        Return R
    End Function

    ''' <summary>Matrix times vector.</summary>
    Public Shared Function Multiply(ByVal M(,) As Double, ByVal v() As Double) As Double()
        Dim R(M.GetLength(0) - 1) As Double
        ' Each R(i) is row i dotted with v, so [[1,2],[3,4]] times (1,1) gives (3,7).
        For i As Integer = 0 To M.GetLength(0) - 1
            For j As Integer = 0 To M.GetLength(1) - 1
                R(i) = R(i) + M(i, j) * v(j)
            Next
        Next
        Return R
    End Function
End Class
