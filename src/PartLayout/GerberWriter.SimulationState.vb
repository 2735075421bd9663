' Serializes simulation settings, antenna surface currents, copper-pour geometry and S-parameter
' results into a caller-supplied BinaryWriter as a flat sequence of values with no per-field tags.
' Each routine is independent and writes in a fixed order, so whatever reads the stream back must
' consume the same fields in the same order and with the same types. WriteSimulationState reads
' only shared state from this module and from Frmmain. The other two routines take their data from
' the object passed in, and hand vias to WritePart and brushes to WriteSolidBrush.
Imports System.IO
Imports Selrorio
Imports Selrorio.Frmmain

Namespace PartLayout
Partial Module GerberWriter
    ''' <summary>
    ''' Writes a header, then the grid, antenna and frequency settings, then three blocks of complex
    ''' current samples, each introduced by its own marker string. The loop bounds of those blocks
    ''' come from values written earlier, so a reader can size its arrays from the header before
    ''' reading the samples.
    ''' </summary>
    Public Sub WriteSimulationState(ByRef binwriter As BinaryWriter)
        ' A BinaryWriter writes strings length-prefixed, which lets a reader check each marker
        ' before reading the values that follow it.
        binwriter.Write(GetString(58685))
        ' These integer literals are written as 4-byte Int32 values, right after the leading
        ' marker.
        binwriter.Write(1)
        binwriter.Write(4)

        binwriter.Write(GetString(58726))
        binwriter.Write(_sizeOfX)
        binwriter.Write(_sizeOfY)
        binwriter.Write(_sizeOfZ)
        ' Written before the current blocks because it sets the outer loop count in each of them.
        binwriter.Write(NoOfAntennaFrequencies)
        binwriter.Write(Frmmain.antenna.Start_i)
        binwriter.Write(Frmmain.antenna.End_i)
        binwriter.Write(Frmmain.antenna.Start_j)
        binwriter.Write(Frmmain.antenna.End_j)
        binwriter.Write(Frmmain.antenna.Start_k)
        binwriter.Write(Frmmain.antenna.End_k)
        binwriter.Write(Frmmain.antenna.Depth)

        ' Centre coordinates, then cell sizes, in x, y, z order.
        binwriter.Write(noOfAngles)
        binwriter.Write(FDTDAntennaCenter.x)
        binwriter.Write(FDTDAntennaCenter.y)
        binwriter.Write(FDTDAntennaCenter.z)
        binwriter.Write(CellSizeX)
        binwriter.Write(CellSizeY)
        binwriter.Write(CellSizeZ)

        binwriter.Write(TimeStep)
        binwriter.Write(antennaFrequencyNumber)
        binwriter.Write(startFrequency)
        binwriter.Write(stopFrequency)
        binwriter.Write(stepFrequency)
        binwriter.Write(AntennaLogFlag)

        ' The first block is indexed by frequency, i and k. The inclusive bounds give (End_i −
        ' Start_i + 1) × (End_k − Start_k + 1) cells per frequency; for example, i = 2..5 and k =
        ' 0..1 gives 8 cells. If End is below Start, the loop runs zero times and only the marker
        ' is written.
        binwriter.Write(GetString(58747))
        For freq As Integer = 0 To NoOfAntennaFrequencies - 1
            For i As Integer = Frmmain.antenna.Start_i To Frmmain.antenna.End_i
                For k As Integer = Frmmain.antenna.Start_k To Frmmain.antenna.End_k
                    ' Each cell writes 16 values, as real/imaginary pairs for eight arrays
                    ' (positive then negative for each of four). A reader must keep this
                    ' interleaving.
                    binwriter.Write(CurrentJxyPositive(freq, i, k).re)
                    binwriter.Write(CurrentJxyPositive(freq, i, k).im)
                    binwriter.Write(CurrentJxyNegative(freq, i, k).re)
                    binwriter.Write(CurrentJxyNegative(freq, i, k).im)
                    binwriter.Write(CurrentJzyPositive(freq, i, k).re)
                    binwriter.Write(CurrentJzyPositive(freq, i, k).im)
                    binwriter.Write(CurrentJzyNegative(freq, i, k).re)
                    binwriter.Write(CurrentJzyNegative(freq, i, k).im)
                    binwriter.Write(CurrentMzyPositive(freq, i, k).re)
                    binwriter.Write(CurrentMzyPositive(freq, i, k).im)
                    binwriter.Write(CurrentMzyNegative(freq, i, k).re)
                    binwriter.Write(CurrentMzyNegative(freq, i, k).im)
                    binwriter.Write(CurrentMxyPositive(freq, i, k).re)
                    binwriter.Write(CurrentMxyPositive(freq, i, k).im)
                    binwriter.Write(CurrentMxyNegative(freq, i, k).re)
                    binwriter.Write(CurrentMxyNegative(freq, i, k).im)
                Next
            Next
        Next

        ' The second block has the same layout as the first, but is indexed by frequency, j and k
        ' over the antenna's j and k ranges.
        binwriter.Write(GetString(58772))
        For freq As Integer = 0 To NoOfAntennaFrequencies - 1
            For j As Integer = Frmmain.antenna.Start_j To Frmmain.antenna.End_j
                For k As Integer = Frmmain.antenna.Start_k To Frmmain.antenna.End_k
                    binwriter.Write(CurrentMyxPositive(freq, j, k).re)
                    binwriter.Write(CurrentMyxPositive(freq, j, k).im)
                    binwriter.Write(CurrentMyxNegative(freq, j, k).re)
                    binwriter.Write(CurrentMyxNegative(freq, j, k).im)
                    binwriter.Write(CurrentMzxPositive(freq, j, k).re)
                    binwriter.Write(CurrentMzxPositive(freq, j, k).im)
                    binwriter.Write(CurrentMzxNegative(freq, j, k).re)
                    binwriter.Write(CurrentMzxNegative(freq, j, k).im)
                    binwriter.Write(CurrentJzxPositive(freq, j, k).re)
                    binwriter.Write(CurrentJzxPositive(freq, j, k).im)
                    binwriter.Write(CurrentJzxNegative(freq, j, k).re)
                    binwriter.Write(CurrentJzxNegative(freq, j, k).im)
                    binwriter.Write(CurrentJyxPositive(freq, j, k).re)
                    binwriter.Write(CurrentJyxPositive(freq, j, k).im)
                    binwriter.Write(CurrentJyxNegative(freq, j, k).re)
                    binwriter.Write(CurrentJyxNegative(freq, j, k).im)
                Next
            Next
        Next

        ' The third block is indexed by frequency, i and j, again with 16 values per cell.
        binwriter.Write(GetString(58797))
        For freq As Integer = 0 To NoOfAntennaFrequencies - 1
            For i As Integer = Frmmain.antenna.Start_i To Frmmain.antenna.End_i
                For j As Integer = Frmmain.antenna.Start_j To Frmmain.antenna.End_j
                    binwriter.Write(CurrentMxzPositive(freq, i, j).re)
                    binwriter.Write(CurrentMxzPositive(freq, i, j).im)
                    binwriter.Write(CurrentMxzNegative(freq, i, j).re)
                    binwriter.Write(CurrentMxzNegative(freq, i, j).im)
                    binwriter.Write(CurrentMyzPositive(freq, i, j).re)
                    binwriter.Write(CurrentMyzPositive(freq, i, j).im)
                    binwriter.Write(CurrentMyzNegative(freq, i, j).re)
                    binwriter.Write(CurrentMyzNegative(freq, i, j).im)
                    binwriter.Write(CurrentJyzPositive(freq, i, j).re)
                    binwriter.Write(CurrentJyzPositive(freq, i, j).im)
                    binwriter.Write(CurrentJyzNegative(freq, i, j).re)
                    binwriter.Write(CurrentJyzNegative(freq, i, j).im)
                    binwriter.Write(CurrentJxzPositive(freq, i, j).re)
                    binwriter.Write(CurrentJxzPositive(freq, i, j).im)
                    binwriter.Write(CurrentJxzNegative(freq, i, j).re)
                    binwriter.Write(CurrentJxzNegative(freq, i, j).im)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes three count-prefixed lists: copper polygons, board outlines and vias. The count is
    ''' written even when it is zero, so a reader always finds it and knows how many records follow.
    ''' </summary>
    Public Sub WriteCopperPourState(ByRef binwriter As BinaryWriter, ByRef copperpourclass As CopperPourClass)
        Dim tempPoints(7) As PointF

        'write copper data to the file

        binwriter.Write(copperpourclass.copperArrayList.Count)

        ' The array allocated above is replaced by each cast, so its initial contents are never
        ' written.
        If copperpourclass.copperArrayList.Count > 0 Then
            For i As Integer = 0 To copperpourclass.copperArrayList.Count - 1
                ' Each list entry must be a PointF array. Any other type throws
                ' InvalidCastException, and an array shorter than eight points throws
                ' IndexOutOfRangeException in the inner loop.
                tempPoints = CType(copperpourclass.copperArrayList(i), PointF())

                ' Exactly eight points are written per polygon, as X then Y Singles (64 bytes).
                ' Any points past index 7 are dropped.
                For j As Integer = 0 To 7
                    binwriter.Write(tempPoints(j).X)
                    binwriter.Write(tempPoints(j).Y)
                Next
            Next
        End If

        'Write board outlines to the file

        binwriter.Write(copperpourclass.boardArrayList.Count)

        ' Board outlines use the same eight-point record layout as the copper polygons.
        If copperpourclass.boardArrayList.Count > 0 Then
            For i As Integer = 0 To copperpourclass.boardArrayList.Count - 1
                tempPoints = CType(copperpourclass.boardArrayList(i), PointF())

                For j As Integer = 0 To 7
                    binwriter.Write(tempPoints(j).X)
                    binwriter.Write(tempPoints(j).Y)
                Next
            Next
        End If

        'Write via list 
        binwriter.Write(copperpourclass.viasArraylist.Count)
        If copperpourclass.viasArraylist.Count > 0 Then
            For Each apartObject As partObjectClass In copperpourclass.viasArraylist
                ' Each via goes through the general part writer, with a GetString value passed as
                ' its third argument.
                WritePart(binwriter, apartObject, GetString(58278))
            Next
        End If
    End Sub

    ''' <summary>
    ''' The bounds are inclusive, so noOfSParameters = 2 writes 3 entries per list and a 3 × 3
    ''' matrix. No counts are written to the stream, so the reader must already know noOfSParameters
    ''' and noOfPoints.
    ''' </summary>
    Public Sub WriteSParameterData(ByRef binwriter As BinaryWriter, ByRef sparameterdata As SParameterDataClass)

        'Write sParameterData to the file

        'Max's, min's and crude phases

        For i As Integer = 0 To sparameterdata.noOfSParameters
            ' For each index, writes the max and min records (five fields each), then one S1X and
            ' one SX2 value.
            binwriter.Write(sparameterdata.sMax(i).mag)
            binwriter.Write(sparameterdata.sMax(i).ang)
            binwriter.Write(sparameterdata.sMax(i).log)
            binwriter.Write(sparameterdata.sMax(i).real)
            binwriter.Write(sparameterdata.sMax(i).imaginary)

            binwriter.Write(sparameterdata.sMin(i).mag)
            binwriter.Write(sparameterdata.sMin(i).ang)
            binwriter.Write(sparameterdata.sMin(i).log)
            binwriter.Write(sparameterdata.sMin(i).real)
            binwriter.Write(sparameterdata.sMin(i).imaginary)

            binwriter.Write(sparameterdata.S1X(i))
            binwriter.Write(sparameterdata.SX2(i))
        Next

        'sParameterName, plotMag
        For i As Integer = 0 To sparameterdata.noOfSParameters
            For j As Integer = 0 To sparameterdata.noOfSParameters
                ' Each name is written length-prefixed, followed by the matching plot flag and its
                ' brush.
                binwriter.Write(sparameterdata.sNames(i, j))
                binwriter.Write(sparameterdata.plotMag(i, j))
                WriteSolidBrush(binwriter, sparameterdata.colourMag(i, j))
            Next
        Next

        'All the sparameters in s() [but be careful with the units...]
        For i As Integer = 0 To sparameterdata.noOfPoints
            ' Point-major order: for each point, every (j, k) pair writes frequency, magnitude,
            ' angle, log, real and imaginary. With noOfPoints = 9 and noOfSParameters = 1, that is
            ' 10 × 4 records of six values.
            For j As Integer = 0 To sparameterdata.noOfSParameters
                For k As Integer = 0 To sparameterdata.noOfSParameters
                    binwriter.Write(sparameterdata.sParameters(i, j, k).frequency)
                    binwriter.Write(sparameterdata.sParameters(i, j, k).mag)
                    binwriter.Write(sparameterdata.sParameters(i, j, k).ang)
                    binwriter.Write(sparameterdata.sParameters(i, j, k).log)
                    binwriter.Write(sparameterdata.sParameters(i, j, k).real)
                    binwriter.Write(sparameterdata.sParameters(i, j, k).imaginary)
                Next
            Next
        Next
    End Sub

End Module
End Namespace
