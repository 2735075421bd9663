' Complex-valued matrix arithmetic over two-dimensional arrays of ComplexNumber, built on the
' element operations ComplexAdd, ComplexSub, ComplexMult and ComplexDiv from the imported module.
' Sizes of incoming arrays are read with GetUpperBound, so loops run inclusively from 0 to an
' upper bound, and an n-by-n matrix has upper bound n-1. Add, subtract and multiply return a new
' array; on mismatched shapes they put -1-1i at element (0,0) as a marker. Inversion builds an
' augmented array [A | I], row-reduces it with SwapRows for zero pivots, normalizes each row and
' copies out the right half. The reporting variant then hands its result to TraverseMatrix, while
' GaussianElimination and BackSubstitute work in place on indices starting at 1.
Option Strict On
Option Explicit On
Imports Selrorio.ComplexNumbersModule

Namespace PartLayout
Module ComplexMatrixModule


    ''' <summary>
    ''' Sums element by element into a fresh array shaped like firstMatrix. Shapes match only when
    ''' both upper bounds agree; otherwise no sums are computed, (0,0) gets -1-1i and the other
    ''' elements keep their default value, so callers must look for that marker rather than expect
    ''' an exception.
    ''' </summary>
    Function MatrixAdd(ByVal firstMatrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber, ByVal secondMatrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber) As Selrorio.ComplexNumbersModule.ComplexNumber(,)
        Dim result As Selrorio.ComplexNumbersModule.ComplexNumber(,)

        Dim firstRows = firstMatrix.GetUpperBound(0)
        Dim firstColumns = firstMatrix.GetUpperBound(1)


        Dim secondRows = secondMatrix.GetUpperBound(0)
        Dim secondColumns = secondMatrix.GetUpperBound(1)
        Dim sizeMismatch = False
        Dim errorValue As Selrorio.ComplexNumbersModule.ComplexNumber
        If (firstRows <> secondRows) Then sizeMismatch = True
        If (firstColumns <> secondColumns) Then sizeMismatch = True

        ' The result is allocated before the branch so that the error path still returns an array
        ' shaped like firstMatrix.
        ReDim result(firstRows, firstColumns)
        If (sizeMismatch = False) Then
            For i = 0 To firstRows
                For j = 0 To firstColumns
                    result(i, j) = ComplexAdd(firstMatrix(i, j), secondMatrix(i, j))
                Next
            Next
        Else
            errorValue.re = -1.0#
            errorValue.im = -1.0#
            result(0, 0) = errorValue
        End If

        MatrixAdd = result
    End Function


    ''' <summary>
    ''' Same scheme as MatrixAdd using ComplexSub, giving firstMatrix minus secondMatrix element by
    ''' element; a shape mismatch yields the -1-1i marker at (0,0).
    ''' </summary>
    Function MatrixSubtract(ByVal firstMatrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber, ByVal secondMatrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber) As Selrorio.ComplexNumbersModule.ComplexNumber(,)
        Dim result As Selrorio.ComplexNumbersModule.ComplexNumber(,)

        Dim firstRows = firstMatrix.GetUpperBound(0)
        Dim firstColumns = firstMatrix.GetUpperBound(1)


        Dim secondRows = secondMatrix.GetUpperBound(0)
        Dim secondColumns = secondMatrix.GetUpperBound(1)
        Dim sizeMismatch = False
        Dim errorValue As Selrorio.ComplexNumbersModule.ComplexNumber
        If (firstRows <> secondRows) Then sizeMismatch = True
        If (firstColumns <> secondColumns) Then sizeMismatch = True

        ReDim result(firstRows, firstColumns)
        If (sizeMismatch = False) Then
            For i = 0 To firstRows
                For j = 0 To firstColumns
                    result(i, j) = ComplexSub(firstMatrix(i, j), secondMatrix(i, j))
                Next
            Next
        Else
            errorValue.re = -1.0#
            errorValue.im = -1.0#
            result(0, 0) = errorValue
        End If

        MatrixSubtract = result
    End Function


    ''' <summary>
    ''' Element (i,t) is the sum over j of first(i,j)*second(j,t), and only the inner dimensions are
    ''' compared. Example: upper bounds (1,2) and (2,1), a 2x3 times a 3x2, pass the check and give
    ''' a result with upper bounds (1,1), a 2x2 matrix.
    ''' </summary>
    Function MatrixMultiply(ByVal firstMatrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber, ByVal secondMatrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber) As Selrorio.ComplexNumbersModule.ComplexNumber(,)
        Dim result As Selrorio.ComplexNumbersModule.ComplexNumber(,)
        Dim sum As Selrorio.ComplexNumbersModule.ComplexNumber

        Dim firstRows = firstMatrix.GetUpperBound(0)
        Dim firstColumns = firstMatrix.GetUpperBound(1)
        Dim secondRows = secondMatrix.GetUpperBound(0)
        Dim secondColumns = secondMatrix.GetUpperBound(1)
        Dim sizeMismatch = False

        If (firstColumns <> secondRows) Then sizeMismatch = True
        ReDim result(firstRows, secondColumns)

        If (sizeMismatch = False) Then
            For t As Integer = 0 To secondColumns
                For i As Integer = 0 To firstRows
                    ' The accumulator is reset for every output element; without this each sum
                    ' would carry over the previous element's total.
                    sum.re = 0
                    sum.im = 0
                    For j As Integer = 0 To firstColumns
                        sum = ComplexAdd(sum, ComplexMult(firstMatrix(i, j), secondMatrix(j, t)))
                    Next
                    result(i, t) = sum
                Next
            Next
        Else
            ' On a mismatch sum is reused as the -1-1i marker and written to (0,0) of the array
            ' already shaped (firstRows, secondColumns).
            sum.re = -1.0#
            sum.im = -1.0#
            result(0, 0) = sum
        End If

        MatrixMultiply = result
    End Function


    ''' <summary>
    ''' Forward elimination without pivoting, done in place: the caller's array is changed and also
    ''' returned. Indices start at 1, so row 0 and column 0 are never read or written, and the
    ''' column loop stops at lastRow, so columns beyond lastRow stay as they are. A zero diagonal
    ''' element is passed to ComplexDiv unchanged.
    ''' </summary>
    Function GaussianElimination(ByVal matrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber) As Selrorio.ComplexNumbersModule.ComplexNumber(,)
        Dim factor As Selrorio.ComplexNumbersModule.ComplexNumber
        Dim zero As Selrorio.ComplexNumbersModule.ComplexNumber
        zero.re = 0
        zero.im = 0
        Dim lastRow = matrix.GetUpperBound(0)
        Dim lastColumn = matrix.GetUpperBound(1)
        For i As Integer = 1 To lastRow - 1

            For j = i + 1 To lastRow
                ' factor is -(a(j,i)/a(i,i)), so adding factor times row i to row j makes a(j,i)
                ' zero. Example: a(i,i)=2 and a(j,i)=4 give factor -2, and 4 + (-2)(2) = 0.
                factor = ComplexSub(zero, ComplexDiv(matrix(j, i), matrix(i, i)))
                For k = i To lastRow
                    matrix(j, k) = ComplexAdd(matrix(j, k), ComplexMult(factor, matrix(i, k)))

                Next
            Next
        Next
        GaussianElimination = matrix

    End Function


    ''' <summary>
    ''' Solves an upper-triangular system from the last row up, overwriting and returning values;
    ''' like GaussianElimination it uses indices 1 to lastRow and reads only the diagonal and
    ''' entries above it. Example with lastRow 2: x2 = v2/a22, then v1 becomes v1 - a12*x2, and
    ''' finally x1 = v1/a11.
    ''' </summary>
    Function BackSubstitute(ByVal matrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber, ByVal values() As Selrorio.ComplexNumbersModule.ComplexNumber) As Selrorio.ComplexNumbersModule.ComplexNumber()
        Dim lastRow = matrix.GetUpperBound(0)
        Dim lastColumn = matrix.GetUpperBound(1)

        For i As Integer = lastRow To 2 Step -1
            values(i) = ComplexDiv(values(i), matrix(i, i))
            For j = i - 1 To 1 Step -1
                values(j) = ComplexSub(values(j), ComplexMult(matrix(j, i), values(i)))
            Next
        Next
        ' Row 1 has nothing left to subtract, so it is only divided by its diagonal after the
        ' loop.
        values(1) = ComplexDiv(values(1), matrix(1, 1))
        BackSubstitute = values
    End Function


    ''' <summary>
    ''' The first loop saves firstRow in a buffer while overwriting it with secondRow, and the
    ''' second loop writes the saved copy into secondRow. Equal row indices leave the matrix
    ''' unchanged.
    ''' </summary>
    Sub SwapRows(ByVal firstRow As Integer, ByVal secondRow As Integer, ByRef matrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber)

        Dim rowBuffer(matrix.GetUpperBound(1)) As Selrorio.ComplexNumbersModule.ComplexNumber
        Dim lastColumn = matrix.GetUpperBound(1)
        For column = 0 To lastColumn
            rowBuffer(column) = matrix(firstRow, column)
            matrix(firstRow, column) = matrix(secondRow, column)
        Next
        For column = 0 To lastColumn
            matrix(secondRow, column) = rowBuffer(column)
        Next
    End Sub


    ''' <summary>
    ''' Inverts a square matrix by Gauss-Jordan reduction of [A | I] and returns a new array; the
    ''' caller's array is only read. During elimination rows are combined by scaling rather than
    ''' normalized, and each row is divided by its diagonal once at the end.
    ''' </summary>
    Function InvertMatrix(ByVal matrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber) As Selrorio.ComplexNumbersModule.ComplexNumber(,)


        Dim factor As Selrorio.ComplexNumbersModule.ComplexNumber
        Dim zero As Selrorio.ComplexNumbersModule.ComplexNumber
        zero.re = 0
        zero.im = 0
        Dim one As Selrorio.ComplexNumbersModule.ComplexNumber
        one.re = 1
        one.im = 0


        Dim lastRow = matrix.GetUpperBound(0)
        Dim lastColumn = matrix.GetUpperBound(1)

        Dim candidate As Selrorio.ComplexNumbersModule.ComplexNumber
        ' With upper bound L the augmented array has L+1 rows and 2L+2 columns: columns 0..L hold
        ' A and columns L+1..2L+1 hold the identity. Example: a 2x2 input (L=1) gives a 2x4 array
        ' whose columns 2 and 3 start as the identity.
        Dim augmented(lastColumn, lastRow * 2 + 1) As Selrorio.ComplexNumbersModule.ComplexNumber
        Dim inverse(lastRow, lastRow) As Selrorio.ComplexNumbersModule.ComplexNumber
        For i = 0 To lastRow

            For j = 0 To lastRow
                augmented(i, j) = matrix(i, j)
            Next
            For j = lastRow + 1 To lastRow * 2 + 1
                ' Column j belongs to identity row j-(L+1), so a one goes where that equals i.
                If (i = (j - (lastRow + 1))) Then
                    augmented(i, j) = one
                Else
                    augmented(i, j) = zero
                End If
            Next
        Next
        For i = 0 To lastRow
            ' A zero pivot is replaced by the first row below it with a nonzero entry in column i;
            ' if there is none the pivot stays zero.
            If ((augmented(i, i).re = 0) And (augmented(i, i).im = 0)) Then
                For j = i + 1 To lastRow
                    candidate = augmented(j, i)
                    If ((candidate.re <> 0) Or (candidate.im <> 0)) Then
                        SwapRows(i, j, augmented)
                        Exit For
                    End If
                Next
            End If
            For j = i To lastRow - 1
                factor = augmented(j + 1, i)
                If ((factor.re <> 0) Or (factor.im <> 0)) Then
                    ' factor = pivot/entry, and row j+1 becomes factor*row(j+1) - row i, so column
                    ' i turns into factor*entry - pivot = 0. Starting k at i is enough because
                    ' both rows are already zero to the left of column i.
                    factor = ComplexDiv(augmented(i, i), augmented(j + 1, i))
                    For k = i To lastRow * 2 + 1
                        augmented(j + 1, k) = ComplexSub(ComplexMult(factor, augmented(j + 1, k)), augmented(i, k))
                    Next
                End If
            Next
        Next

        For i = 0 To lastRow
            ' The backward pass clears entries above each pivot; a zero pivot is first replaced by
            ' searching upward from the last row for a nonzero entry in column i.
            If (augmented(i, i).re = 0 And augmented(i, i).im = 0) Then
                For j = lastRow To i Step -1
                    candidate = augmented(j, i)
                    If ((candidate.re <> 0) Or (candidate.im <> 0)) Then
                        SwapRows(i, j, augmented)
                        Exit For
                    End If
                Next
            End If
            For j = 0 To i - 1
                factor = augmented(j, i)
                If ((factor.re <> 0) Or (factor.im <> 0)) Then
                    ' Same cancellation as the forward pass, applied to each row above i, which
                    ' leaves only the diagonal in the left half.
                    factor = ComplexDiv(augmented(i, i), augmented(j, i))
                    For k = j To lastRow * 2 + 1
                        augmented(j, k) = ComplexSub(ComplexMult(factor, augmented(j, k)), augmented(i, k))
                    Next
                End If
            Next
        Next
        For i = 0 To lastRow
            factor = augmented(i, i)
            ' Each row is divided by its pivot so the left half becomes the identity; rows whose
            ' pivot is already exactly 1+0i are skipped.
            If Not (factor.re = 1 And factor.im = 0) Then
                For j = 0 To lastRow * 2 + 1
                    augmented(i, j) = ComplexDiv(augmented(i, j), factor)
                Next
            End If
        Next


        For i = 0 To lastColumn
            ' j+1 runs from L+1 to 2L+1, so the right half of the augmented array lands in inverse
            ' columns 0..L.
            For j = lastRow To lastRow * 2
                inverse(i, j - lastRow) = augmented(i, j + 1)
            Next
        Next

        Return inverse

    End Function

    ''' <summary>
    ''' Reads column i for each i in 0..lastColumn, visiting rows 0 to 2*lastColumn+1, so the first
    ''' dimension needs an upper bound of at least 2*lastColumn+1 or an IndexOutOfRangeException is
    ''' raised. Example: lastColumn 1 needs at least 4 rows.
    ''' </summary>
    Sub ScanMatrix(ByVal z(,) As Selrorio.ComplexNumbersModule.ComplexNumber, ByVal caption As String)
        Dim row As Integer
        Dim lastColumn As Integer
        lastColumn = z.GetUpperBound(1)
        For i = 0 To lastColumn
            For row = 0 To lastColumn * 2 + 1

                Dim element As Selrorio.ComplexNumbersModule.ComplexNumber
                element = z(row, i)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Reads every element in row-major order, row 0 to lastRow and column 0 to lastColumn.
    ''' </summary>
    Sub TraverseMatrix(ByVal z(,) As Selrorio.ComplexNumbersModule.ComplexNumber, ByVal caption As String)
        Dim lastRow As Integer
        Dim column As Integer
        Dim lastColumn As Integer
        lastRow = z.GetUpperBound(0)
        lastColumn = z.GetUpperBound(1)
        For i = 0 To lastRow
            For column = 0 To lastColumn
                Dim element As Selrorio.ComplexNumbersModule.ComplexNumber = z(i, column)
            Next
        Next

    End Sub


    ''' <summary>
    ''' Inverts like InvertMatrix on an augmented [A | I] copy, but cancels entries using only
    ''' multiplications on both rows. It then passes the finished inverse, with a caption from
    ''' ResourceStrings, to TraverseMatrix before returning it.
    ''' </summary>
    Function InvertMatrixAndReport(ByVal matrix(,) As Selrorio.ComplexNumbersModule.ComplexNumber) As Selrorio.ComplexNumbersModule.ComplexNumber(,)


        Dim pivot, factor As Selrorio.ComplexNumbersModule.ComplexNumber
        Dim zero As Selrorio.ComplexNumbersModule.ComplexNumber
        zero.re = 0
        zero.im = 0
        Dim one As Selrorio.ComplexNumbersModule.ComplexNumber
        one.re = 1
        one.im = 0


        Dim lastRow = matrix.GetUpperBound(0)
        Dim lastColumn = matrix.GetUpperBound(1)

        Dim candidate As Selrorio.ComplexNumbersModule.ComplexNumber
        Dim augmented(lastColumn, lastRow * 2 + 1) As Selrorio.ComplexNumbersModule.ComplexNumber
        Dim inverse(lastRow, lastRow) As Selrorio.ComplexNumbersModule.ComplexNumber
        For i = 0 To lastRow

            For j = 0 To lastRow
                augmented(i, j) = matrix(i, j)
            Next
            For j = lastRow + 1 To lastRow * 2 + 1
                If (i = (j - (lastRow + 1))) Then
                    augmented(i, j) = one
                Else
                    augmented(i, j) = zero
                End If
            Next
        Next

        For i = 0 To lastRow
            If ((augmented(i, i).re = 0) And (augmented(i, i).im = 0)) Then
                For j = i + 1 To lastRow
                    candidate = augmented(j, i)
                    If ((candidate.re <> 0) Or (candidate.im <> 0)) Then
                        SwapRows(i, j, augmented)
                        Exit For
                    End If
                Next
            End If

            For j = i To lastRow - 1
                ' The pivot is reread for every lower row because the loop below multiplies row i
                ' in place by each factor.
                pivot = augmented(i, i)
                factor = augmented(j + 1, i)
                If ((factor.re <> 0) Or (factor.im <> 0)) Then
                    For k = i To lastRow * 2 + 1
                        ' Row i becomes factor*row i and row j+1 becomes pivot*row(j+1) minus it,
                        ' so column i gives pivot*factor - factor*pivot = 0. Example: pivot 2,
                        ' entry 3: row i's entry becomes 6, row j+1's becomes 6, difference 0.
                        augmented(i, k) = ComplexMult(factor, augmented(i, k))
                        augmented(j + 1, k) = ComplexMult(pivot, augmented(j + 1, k))
                        augmented(j + 1, k) = ComplexSub(augmented(j + 1, k), augmented(i, k))
                    Next
                End If
            Next
        Next

        ' Runs from the last pivot upward, clearing column i in every row above it with the same
        ' two-sided scaling.
        For i = lastRow To 0 Step -1
            If ((augmented(i, i).re = 0) And (augmented(i, i).im = 0)) Then
                For j = lastRow To i
                    candidate = augmented(i, j)
                    If ((candidate.re <> 0) Or (candidate.im <> 0)) Then
                        SwapRows(i, j, augmented)
                        Exit For
                    End If
                Next
            End If
            For j = i - 1 To 0 Step -1
                pivot = augmented(i, i)
                factor = augmented(j, i)
                If ((factor.re <> 0) Or (factor.im <> 0)) Then
                    For k = j To lastRow * 2 + 1
                        augmented(i, k) = ComplexMult(factor, augmented(i, k))
                        augmented(j, k) = ComplexMult(pivot, augmented(j, k))
                        augmented(j, k) = ComplexSub(augmented(j, k), augmented(i, k))
                    Next
                End If
            Next
        Next
        ' Pivots have been multiplied by the factors used in both passes, so this division is what
        ' brings the left half back to the identity.
        For i = 0 To lastRow
            pivot = augmented(i, i)
            If Not (pivot.re = 1 And pivot.im = 0) Then
                For j = 0 To lastRow * 2 + 1
                    augmented(i, j) = ComplexDiv(augmented(i, j), pivot)
                Next
            End If
        Next
        For i = 0 To lastColumn
            For j = lastRow To lastRow * 2
                inverse(i, j - lastRow) = augmented(i, j + 1)
            Next
        Next
        TraverseMatrix(inverse, ResourceStrings.GetString(54975))
        Return inverse

    End Function

    ''' <summary>
    ''' size is an upper bound, not a count: the array is (size+1) by (size+1) with value on the
    ''' diagonal and default values elsewhere. Example: size 2 and value 3 give a 3x3 matrix with
    ''' 3+0i on the diagonal.
    ''' </summary>
    Function CreateScalarMatrix(ByVal size As Integer, ByVal value As Double) As Selrorio.ComplexNumbersModule.ComplexNumber(,)
        Dim result(size, size) As Selrorio.ComplexNumbersModule.ComplexNumber
        Dim diagonal As Selrorio.ComplexNumbersModule.ComplexNumber
        diagonal.re = value
        diagonal.im = 0
        For i = 0 To size
            result(i, i) = diagonal
        Next
        Return result
    End Function


End Module
End Namespace
