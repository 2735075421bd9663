Namespace PartLayout

Module MathFunctions

    Function Coth(ByVal x As Single) As Single
        ' At x = 0 Sinh is 0, and the Double division gives infinity before narrowing to Single.
        Return Math.Cosh(x) / Math.Sinh(x)
    End Function

    Function Sech(ByVal x As Single) As Single
        Return 1 / Math.Cosh(x)
    End Function

    Public Function DecibelsToRatio(ByRef dB As Single) As Single
        ' Power ratio: 3 dB gives about 2.0, 10 dB gives 10, and -10 dB gives 0.1.
        DecibelsToRatio = CType(Math.Pow(10, (dB / 10)), Single)
    End Function

    ''' <summary>
    ''' result(x1) sums B(n2, x1, k) * A2(aRows - n2, k) over n2 and k, taking A2 rows in reverse
    ''' order. x1 and k both run to B's first upper bound, so B's second and third dimensions and
    ''' A2's second must reach that bound, and B's first must reach aRows.
    ''' </summary>
    Public Function ConvolveArrays(ByRef A2(,) As Single, ByRef B(,,) As Single) As Single()
        ' this multiples a array,B() with A, then sums the Arows together
        Dim result() As Single
        Dim testRows, n2, x1, k, aRows As Integer
        testRows = B.GetUpperBound(0)
        aRows = A2.GetUpperBound(0)
        ReDim result(testRows)
        For k = 0 To testRows
            ' looking into the new matrix
            For x1 = 0 To testRows
                For n2 = 0 To aRows
                    ' should be the total
                    result(x1) = result(x1) + (B(n2, x1, k) * A2(aRows - n2, k))
                Next
            Next
        Next
        Return result

    End Function

    ' use the newton raphson method of series substitution, parameters a guess at the solution, the step used for the derivative,
    ' the number of significant digits in the solution which is represented by tolerance, always use tolerance with a power of ten e.g 10(^-9)

    Public Function SolveNewtonRoot(ByVal guess As Single, ByVal eps As Single, ByVal L As Single, ByVal significantDigits As Integer, ByVal startingValue As Single, ByVal newN As Single, ByVal atanh As Single) As Single
        Dim XoverAa As Single
        Dim current As Single
        Dim bottomLine, topLine As Single
        Dim count As Integer = 0
        Dim comparison As Double = 0
        Dim lastComparison As Double = 0
        XoverAa = Math.Pow((Selrorio.Frmmain.SpeedOfLight * newN) / (360 * atanh * startingValue), 2)
        current = guess

        ' lastComparison is set equal to comparison just before each test, so the second condition
        ' is never true and the loop always runs exactly 100 times.
        While count < 100 Or comparison > lastComparison
            topLine = MicrostripMath.ComputeEffectivePermittivity(current, L)
            bottomLine = (MicrostripMath.ComputeEffectivePermittivity(current + eps / 2, L) - MicrostripMath.ComputeEffectivePermittivity(current - eps / 2, L)) / eps
            current = current - topLine / bottomLine
            count = count + 1
            ' comparison is held as a Double, so large values of current * 10^significantDigits
            ' do not overflow.
            comparison = Math.Abs(Int(current * 10 ^ (significantDigits)))
            lastComparison = comparison
        End While
        Return current
    End Function


End Module
End Namespace
