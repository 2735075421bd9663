Option Compare Text

Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Selrorio

Namespace PartLayout
Partial Module BoardOperations

    Public Sub ResetCollisionNodes()

        Dim a As partObjectClass
        Dim nodeCount As Integer
        For Each a In Frmmain.parts
            If a.part.partType = Frmmain.Subcircuitt Then
                'this is a subcircuit - count the nodenumbers on all devices inside it.

                For Each subPart As partObjectClass In a.multipleDevice.partArray

                    nodeCount = MaxNodesForPart(subPart, nodeCount)

                Next
            Else
                nodeCount = MaxNodesForPart(a, nodeCount)
            End If
        Next

        'we assume each part has a minimum of four ports. This is necessary to deal with subcircuit parts

        If nodeCount < 4 Then nodeCount = 4

        'set the number of nodes in our circuit border

        Frmmain.collision.numberOfNodes = nodeCount

        'and set up our collision array

        Frmmain.collision.Initialise(nodeCount)

        'setup pens to plot nodes with when drawing circuit

        ReDim Frmmain.partNodeColour(nodeCount)
        ' ReDim takes the upper bound, so each array holds nodeCount + 1 pens.
        ReDim Frmmain.currentNodeColour(nodeCount)

    End Sub


    ''' <summary>
    ''' Returns the larger of maxNodeNumber and this part's count, so the running maximum never
    ''' decreases.
    ''' </summary>
    Public Function MaxNodesForPart(ByVal part As partObjectClass, ByVal maxNodeNumber As Integer) As Integer
        Dim number As Integer
        number = maxNodeNumber

        If PartPlacement.IsFootprintPart(part.part) Then
            'this device is a subcircuit. Count how many nodes it has.

            number = Max(number, part.multipleDevice.padArray.padArrayList.Count)
        Else
            number = Max(number, part.part.numberOfPorts)
        End If
        Return number
    End Function

    Public Sub ShowError(ByVal message As String, ByVal exception As Exception)
        If exception Is Nothing Then
            MessageBox.Show(message)
        Else
            MessageBox.Show(message & " : " & exception.Message)
        End If
    End Sub

    Public Function Magnitude(ByVal x As Double, ByVal y As Double) As Double
        Return Math.Sqrt(x * x + y * y)
    End Function

    Public Function PhaseAngleDegrees(ByVal x As Double, ByVal y As Double) As Double
        ' Atan of the quotient gives -90 to 90 degrees; a negative x moves it by 180 into its
        ' quadrant. x = 0 gives +/-90 through an infinite quotient, and x = y = 0 gives NaN.
        Dim angle As Double = Atan(y / x) * 180 / PI
        If x < 0 Then angle += If(y >= 0, 180, -180)
        Return angle
    End Function

    Public Function DecibelsFromRatio(ByVal f As Double) As Double
        ' This is the amplitude-ratio form: 10 gives 20 dB and 0.5 about -6.02 dB, while 0 gives
        ' negative infinity.
        Return 20 * Math.Log10(f)
    End Function


End Module
End Namespace
