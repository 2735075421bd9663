' Computes a discrete spectrum of one line of a four-dimensional Single array, and zeroes parts of
' such arrays. ComputeFft copies the values along the third dimension, at fixed indices in the
' other three, into the real parts of a complex buffer. It then puts them in bit-reversed order.
' For each frequency it folds a fresh copy pairwise through log2(sampleCount) stages down to one
' value.
Imports System.Math
Imports Selrorio

Namespace PartLayout
Module SpectralTransforms


    'It works only in the power of two series of lengths
    '
    Public Function ComputeFft(ByRef data As Single(,,,), ByRef sampleCount As Integer, ByVal dim0Index As Integer, ByVal dim1Index As Integer, ByVal dim3Index As Integer) As ComplexNumber()
        Dim sampleIndex As Integer
        Dim reversedIndex As Integer
        Dim bitIndex As Integer
        Dim shiftCount As Integer
        Dim pointCount As Integer

        ' All buffers are sized by the third dimension, so sampleCount must not exceed that
        ' length, since indices up to sampleCount - 1 are read from them.
        Dim upperBound As Integer = data.GetUpperBound(2)
        Dim valueIndex As Integer
        Dim bitSource As Integer
        Dim frequencyIndex As Integer

        ' Up Size
        Dim workValues(upperBound) As ComplexNumber
        Dim orderedValues(upperBound) As ComplexNumber
        Dim spectrum(upperBound) As ComplexNumber
        Dim p As ComplexNumber
        Dim swapped(upperBound) As Boolean

        ' Set up ordered values
        pointCount = upperBound
        For valueIndex = 0 To pointCount
            orderedValues(valueIndex).re = data(dim0Index, dim1Index, valueIndex, dim3Index)
        Next

        Dim firstSetBitFound As Boolean = False
        Dim multipleBits As Boolean = False
        ' Only the low 16 bits of sampleCount are scanned. For example, 8 (1000) sets shiftCount
        ' to 3 and leaves multipleBits False, while 12 (1100) finds a second set bit and skips the
        ' transform.
        Dim remainingBits As Integer = sampleCount
        shiftCount = 0

        ' Find the times of shift; shiftCount; also if the size is binary power of 0
        For bitIndex = 0 To 15

            If (remainingBits And &H1) Then
                If firstSetBitFound = False Then
                    firstSetBitFound = True ' Size is binary power of 0; first bit equal to 1
                    shiftCount = bitIndex ' Times of shift
                Else
                    multipleBits = True
                    Exit For
                End If
            End If

            remainingBits = remainingBits >> 1
        Next bitIndex

        ' perform the fft if number of samples is a binary power of 2
        If multipleBits = False Then

            ' Revert the bits
            reversedIndex = 0
            ' For shiftCount 3, index 1 (001) maps to 4 (100) and 3 (011) maps to 6 (110). The
            ' swapped flags stop the pair from being swapped back when index 4 or 6 comes round.
            For sampleIndex = 1 To sampleCount - 1
                bitSource = sampleIndex
                For bitIndex = 1 To shiftCount

                    reversedIndex = (reversedIndex << 1)

                    If (bitSource And &H1) Then
                        reversedIndex = reversedIndex + 1
                    End If

                    bitSource = (bitSource >> 1)
                Next bitIndex

                If (Not swapped(sampleIndex)) And (Not swapped(reversedIndex)) Then
                    ComplexSwap(orderedValues(sampleIndex), orderedValues(reversedIndex))
                    swapped(sampleIndex) = True
                    swapped(reversedIndex) = True
                End If

                reversedIndex = 0 ' reset the reversed number
            Next sampleIndex

            ' Compute the FFT
            For frequencyIndex = 0 To sampleCount - 1

                ' loop through the samples
                For sampleIndex = 0 To sampleCount - 1
                    ' The stage loop overwrites workValues in place, so the bit-reversed input is
                    ' copied afresh for each frequency.
                    workValues(sampleIndex).re = orderedValues(sampleIndex).re
                    workValues(sampleIndex).im = orderedValues(sampleIndex).im
                Next sampleIndex

                ' compute the FFT
                pointCount = 2 ' number of points in the DFT
                For sampleIndex = 1 To shiftCount

                    ' Stage s uses the angle 2π·k/2^s for frequency k.
                    p = jExp(2 * PI * frequencyIndex / (2 ^ sampleIndex))

                    ' Each stage halves the live entries. With 8 samples, the stages write 4, 2
                    ' and 1 entries, leaving the result in element 0. The division is floating
                    ' point before CInt.
                    For reversedIndex = 0 To CInt(sampleCount / pointCount - 1)
                        workValues(reversedIndex) = ComplexAdd(workValues(2 * reversedIndex), ComplexMult(p, workValues(2 * reversedIndex + 1)))
                    Next reversedIndex
                    pointCount = pointCount * 2

                Next sampleIndex
                spectrum(frequencyIndex) = workValues(0)
            Next frequencyIndex
        End If
        ' If sampleCount has more than one set bit, no element of this array is set here.
        Return spectrum
    End Function

    ''' <summary>
    ''' Zeros every index of the first and third dimensions, but only indices 0 and 1 of the second
    ''' and fourth. Those two dimensions must have length at least 2, or indexing throws.
    ''' </summary>
    Public Sub ClearElements(ByRef elements As Single(,,,))
        Dim firstIndex As Integer
        Dim thirdIndex As Integer
        Dim secondIndex As Integer
        Dim fourthIndex As Integer

        ' Clear previous data
        thirdIndex = elements.GetUpperBound(1)
        For firstIndex = 0 To elements.GetUpperBound(0)
            For secondIndex = 0 To 1
                For thirdIndex = 0 To elements.GetUpperBound(2)
                    For fourthIndex = 0 To 1
                        elements(firstIndex, secondIndex, thirdIndex, fourthIndex) = 0.0
                    Next fourthIndex
                Next thirdIndex
            Next secondIndex
        Next firstIndex
    End Sub

End Module
End Namespace
