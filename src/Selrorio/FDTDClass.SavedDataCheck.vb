' Scans the complex arrays held by Frmmain for NaN parts and breaks into the debugger with Stop
' when one is found. CheckSavedData runs three blocks of triple loops. Each block covers the first
' index from 0 to Frmmain.FDTDNoOfPoints and a pair of the antenna's index ranges, copies each
' element into a local ComplexNumber and tests its re and im fields. Nothing is written back and
' nothing is returned, so a break is the only effect. The arrays must already be allocated for
' every index the loops reach.
Imports Selrorio.ComplexNumbersModule
Namespace Selrorio
Partial Public Class FDTDClass


    ''' <summary>
    ''' A NaN is reported only through a Stop at the matching check. The array, the check and the
    ''' loop variables k, j and i at that moment tell which element failed. With no NaN anywhere,
    ''' the method runs to its end without any effect.
    ''' </summary>
    Public Sub CheckSavedData()

        ' Holds each element under test, so the re and im fields are read from one value.
        Dim temp As ComplexNumber
        Dim i As Integer, j As Integer
        Dim k As Integer

        ' The first index runs inclusively to NN, so each array needs an upper bound of at least
        ' NN in that dimension. For example, NN = 3 visits k = 0, 1, 2, 3, which is four planes. A
        ' bound below NN throws IndexOutOfRangeException before any check on the missing plane.
        Dim NN As Integer = Frmmain.FDTDNoOfPoints

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''starting with the Nx wires forming the antenna for the x direction -> E and J wires

        For k = 0 To NN

            ' In this block, the second index j takes the antenna's Start_i..End_i range. Both
            ' bounds are inclusive. If Start_i is greater than End_i, the loop body never runs and
            ' this block checks nothing.
            For j = Frmmain.antenna.Start_i To Frmmain.antenna.End_i

                ' The third index i takes Start_k..End_k. For example, Start_i=2, End_i=4,
                ' Start_k=5, End_k=5 and NN=3 give 4*3*1 = 12 elements per array in this block.
                For i = Frmmain.antenna.Start_k To Frmmain.antenna.End_k


                    ' The same (k, j, i) triple indexes every array in this block, so all the
                    ' Current arrays named here must accept the same index ranges.
                    temp = Frmmain.CurrentJxyPositive(k, j, i)

                    ' Or does not short-circuit, so both parts are always tested; AndAlso/OrElse
                    ' would change nothing here since the parts have no side effects. Double.IsNaN
                    ' is false for positive and negative infinity, so an overflowed but non-NaN
                    ' value passes unnoticed.
                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        ' Stop acts as a breakpoint. Execution halts here with temp, k, j and i in
                        ' scope for inspection, and resuming continues with the next check.
                        Stop
                    End If

                    temp = Frmmain.CurrentJxyPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJxyNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJxyNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    ' The Jzy arrays share the Start_i/Start_k index layout with the Jxy arrays
                    ' checked above.
                    temp = Frmmain.CurrentJzyPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJzyPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJzyNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJzyNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    ' The Mzy and Mxy arrays follow, over the same j and i ranges.
                    temp = Frmmain.CurrentMzyPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMzyPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMzyNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMzyNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMxyPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMxyPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMxyNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMxyNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                Next

            Next

        Next


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''side wires formed in the y direction for the x orientation

        For k = 0 To NN

            ' The second block pairs j with Start_j..End_j while i keeps Start_k..End_k. The
            ' arrays below must therefore be sized for the antenna's j range in their second
            ' dimension, unlike the first block.
            For j = Frmmain.antenna.Start_j To Frmmain.antenna.End_j

                ' An empty Start_k..End_k range skips both this block and the first one.
                For i = Frmmain.antenna.Start_k To Frmmain.antenna.End_k

                    ' The Myx and Mzx arrays are checked first in this block, then the Jzx and Jyx
                    ' arrays.
                    temp = Frmmain.CurrentMyxPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMyxPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMyxNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMyxNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMzxPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMzxPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMzxNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMzxNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    ' The order of checks decides which Stop is hit first when several arrays hold
                    ' NaN at the same (k, j, i), not whether a NaN is found.
                    temp = Frmmain.CurrentJzxPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJzxPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJzxNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJzxNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJyxPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJyxPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJyxNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJyxNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                Next

            Next

        Next

        ' The third block uses a third pairing: j takes Start_i..End_i and i takes Start_j..End_j.
        ' The Mxz, Myz, Jyz and Jxz arrays are indexed on that pair.
        For k = 0 To NN

            For j = Frmmain.antenna.Start_i To Frmmain.antenna.End_i

                ' Here the third dimension of each array must cover the antenna's j range. For
                ' example, Start_j=1 and End_j=6 needs an upper bound of at least 6 there.
                For i = Frmmain.antenna.Start_j To Frmmain.antenna.End_j


                    temp = Frmmain.CurrentMxzPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMxzPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMxzNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMxzNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    ' The Myz arrays use the same k, j and i as the Mxz arrays just checked.
                    temp = Frmmain.CurrentMyzPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMyzPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMyzNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentMyzNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    ' The J-named arrays of this block are checked after its M-named ones.
                    temp = Frmmain.CurrentJyzPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJyzPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJyzNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJyzNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    ' These are the last arrays tested. When the loops finish with no Stop, every
                    ' element visited in all three blocks had non-NaN re and im.
                    temp = Frmmain.CurrentJxzPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJxzPositive(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJxzNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If

                    temp = Frmmain.CurrentJxzNegative(k, j, i)

                    If Double.IsNaN(temp.re) Or Double.IsNaN(temp.im) Then
                        Stop
                    End If


                Next

            Next

        Next


    End Sub

End Class
End Namespace
