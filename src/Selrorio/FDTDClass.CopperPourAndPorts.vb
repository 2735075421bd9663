' Turns board artwork into material in the FDTD grid. Copper pour rectangles become metal and
' board cut-outs remove metal, on the top or bottom metal layer, and vias are drawn by their own
' routine. One-cell gaps between metal cells can then be closed, and port parts become feed
' strips, each with a measurement line and a voltage source. AddIndividualPorts reads the
' fdtdRectf that DoPort writes, so CalculatePortFDTD has to run on the parts before AddPorts. Each
' placed port is recorded in the class's ports array and in Frmmain.FDTDPortnumbers, at the slot
' given by a portNumberCounter kept outside the port methods.
Option Compare Text
Imports System.Math
Namespace Selrorio
Partial Public Class FDTDClass





#Region "CopperPour"

    ''' <summary>
    ''' Converts each pour and cut-out rectangle to grid units, writes it onto one metal layer, then
    ''' draws the vias; the three lists are only read. layerNumber 0 selects metalLayerBottom and
    ''' any other value selects metalLayer, while layerNumber itself is still passed on to
    ''' AddMicrostripline and the via routine.
    ''' </summary>
    Public Sub AddCopperPour(ByRef copperArrayList As ArrayList, ByRef boardArrayList As ArrayList, ByRef viasArrayList As ArrayList, ByVal layerNumber As Integer)
        Dim coordinates(3) As PointF
        Dim rectf As RectangleF
        Dim actualMetalLayer As Integer


        If layerNumber = 0 Then
            actualMetalLayer = metalLayerBottom
        Else
            actualMetalLayer = metalLayer
        End If

        If copperArrayList.Count > 0 Then
            ' Each list item is a PointF array, and For Each replaces the array declared above.
            ' Only corners 0, 1 and 2 are read: corner 1 supplies the other X and corner 2 the
            ' other Y.
            For Each coordinates In copperArrayList
                ' The four branches take the smaller X and the smaller Y as the origin and the
                ' absolute differences as the size, so a rectangle drawn in any direction gets a
                ' positive width and height; every value is divided by 10. Example: corners
                ' (50,80), (20,80), (50,30) take the last branch and give X 2, Y 3, Width 3,
                ' Height 5.
                If coordinates(0).X < coordinates(1).X Then
                    If coordinates(0).Y < coordinates(2).Y Then
                        rectf.X = coordinates(0).X / 10
                        rectf.Y = coordinates(0).Y / 10
                        rectf.Width = (coordinates(1).X - coordinates(0).X) / 10
                        rectf.Height = (coordinates(2).Y - coordinates(0).Y) / 10
                    Else
                        rectf.X = coordinates(0).X / 10
                        rectf.Y = coordinates(2).Y / 10
                        rectf.Width = (coordinates(1).X - coordinates(0).X) / 10
                        rectf.Height = (coordinates(0).Y - coordinates(2).Y) / 10
                    End If
                Else
                    If coordinates(0).Y < coordinates(2).Y Then
                        rectf.X = coordinates(1).X / 10
                        rectf.Y = coordinates(0).Y / 10
                        rectf.Width = (coordinates(0).X - coordinates(1).X) / 10
                        rectf.Height = (coordinates(2).Y - coordinates(0).Y) / 10
                    Else
                        rectf.X = coordinates(1).X / 10
                        rectf.Y = coordinates(2).Y / 10
                        rectf.Width = (coordinates(0).X - coordinates(1).X) / 10
                        rectf.Height = (coordinates(0).Y - coordinates(2).Y) / 10
                    End If
                End If

                rectf = ConvertRectangleFToRectangle(rectf)
                ' Pours are clipped with ClipIfOutSideBoard before they are added; the cut-outs
                ' below are not clipped.
                rectf = ClipIfOutSideBoard(rectf)

                AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.metal, actualMetalLayer, layerNumber)
            Next
        End If

        ' Cut-outs run after every pour, with ElementType.removeMetal, so they take metal away
        ' from pours already written on this layer. Running the two loops the other way round
        ' would let a pour refill a cut-out.
        If boardArrayList.Count > 0 Then
            For Each coordinates In boardArrayList
                If coordinates(0).X < coordinates(1).X Then
                    If coordinates(0).Y < coordinates(2).Y Then
                        rectf.X = coordinates(0).X / 10
                        rectf.Y = coordinates(0).Y / 10
                        rectf.Width = (coordinates(1).X - coordinates(0).X) / 10
                        rectf.Height = (coordinates(2).Y - coordinates(0).Y) / 10
                    Else
                        rectf.X = coordinates(0).X / 10
                        rectf.Y = coordinates(2).Y / 10
                        rectf.Width = (coordinates(1).X - coordinates(0).X) / 10
                        rectf.Height = (coordinates(0).Y - coordinates(2).Y) / 10
                    End If
                Else
                    If coordinates(0).Y < coordinates(2).Y Then
                        rectf.X = coordinates(1).X / 10
                        rectf.Y = coordinates(0).Y / 10
                        rectf.Width = (coordinates(0).X - coordinates(1).X) / 10
                        rectf.Height = (coordinates(2).Y - coordinates(0).Y) / 10
                    Else
                        rectf.X = coordinates(1).X / 10
                        rectf.Y = coordinates(2).Y / 10
                        rectf.Width = (coordinates(0).X - coordinates(1).X) / 10
                        rectf.Height = (coordinates(0).Y - coordinates(2).Y) / 10
                    End If
                End If

                rectf = ConvertRectangleFToRectangle(rectf)

                AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.removeMetal, actualMetalLayer, layerNumber)
            Next
        End If

        ' Vias come last, after pours and cut-outs. Each one is drawn by the part's own vias
        ' object, which is given this class, both metal layer indices, the PML depth and
        ' partsGrid.
        If viasArrayList.Count > 0 Then
            Dim part As partObjectClass
            For Each part In viasArrayList

                part.vias.DrawViaFDTD(part, Me, metalLayer, metalLayerBottom, 0, _CFS_PML_Depth, partsGrid, True, layerNumber)


            Next
        End If







    End Sub
    ''' <summary>
    ''' Marks cells through AddMetalCoefficients2 with the given element type in three passes: a
    ''' quarter disc on the chosen metal layer, the same quarter disc on layer 0, and a quarter ring
    ''' of columns joining the two layers. Only positive offsets from rectf.X and rectf.Y are
    ''' visited, so a single quadrant is covered. topFlag True uses metalLayer and False uses
    ''' metalLayerBottom.
    ''' </summary>
    Sub AddHole(ByRef rectf As RectangleF, ByVal topFlag As Boolean, ByVal type As Frmmain.ElementType)
        Dim radius As Single
        Dim radiusSquared As Single
        Dim meshPositionx As Integer
        Dim meshPositiony As Integer
        Dim meshPositionz As Integer
        Dim zMax As Integer
        Dim angle As Single
        Dim angle2 As Single
        Dim metalLayerActual As Integer


        If topFlag Then
            metalLayerActual = metalLayer
        Else
            metalLayerActual = metalLayerBottom
        End If

        ' radius holds the smaller side and acts as the diameter, while the squared limit uses
        ' half of it. Example: an 8 by 6 rectangle gives radius 6 and radiusSquared 9, so offsets
        ' (3,0), (2,2) and (0,3) pass and (3,1) fails.
        radius = Min(rectf.Width, rectf.Height)
        radiusSquared = (radius / 2) ^ 2
        meshPositionz = metalLayerActual

        For meshPositiony = 0 To radius

            For meshPositionx = 0 To radius
                If meshPositionx * meshPositionx + meshPositiony * meshPositiony <= radiusSquared Then
                    AddMetalCoefficients2(rectf.X + meshPositionx, rectf.Y + meshPositiony, meshPositionz, _metalConductivity, type)
                End If
            Next
        Next
        ' Writes the same quarter disc on layer 0. Here zMax only bounds y, and because it equals
        ' radius the cells match the first pass.
        meshPositionz = 0
        zMax = radius
        For meshPositiony = 0 To zMax
            For meshPositionx = 0 To radius
                If meshPositionx * meshPositionx + meshPositiony * meshPositiony <= radiusSquared Then
                    AddMetalCoefficients2(rectf.X + meshPositionx, rectf.Y + meshPositiony, meshPositionz, _metalConductivity, type)
                End If
            Next

        Next

        ' Steps from 0 to 90 degrees in 1-degree steps, converts each to radians and fills a
        ' column from layer 0 up to the metal layer, inclusive, at half the radius along that
        ' angle. Because CInt rounds, neighbouring angles often hit the same cell again. A rounded
        ' point can also fail the distance test: radius 5 at 45 degrees gives (2,2), and 8 is more
        ' than 6.25.
        angle = 0
        Do
            angle2 = (angle * 2 * PI / 360)
            meshPositionx = CInt(radius * Cos(angle2) / 2)
            meshPositiony = CInt(radius * Sin(angle2) / 2)
            zMax = metalLayerActual
            For meshPositionz = 0 To zMax
                If meshPositionx * meshPositionx + meshPositiony * meshPositiony <= radiusSquared Then
                    AddMetalCoefficients2(rectf.X + meshPositionx, rectf.Y + meshPositiony, meshPositionz, _metalConductivity, type)
                End If
            Next
            angle = angle + 1
        Loop Until angle > 90
    End Sub


#End Region
#Region "join"

    ''' <summary>
    ''' Closes one-cell gaps on the bottom and top metal layers, in the horizontal pass, the
    ''' vertical pass or both, as set by Frmmain.JoinHorizontalFlag and Frmmain.JoinVerticalFlag.
    ''' </summary>
    Public Sub FillInTheGaps()
        Dim xM As Integer
        Dim yM As Integer
        Dim zM As Integer

        If Frmmain.JoinHorizontalFlag Then
            For Each zM In {metalLayerBottom, metalLayer}
                ' The scan starts one cell after _CFS_PML_Depth and stops one cell before the far
                ' PML. This keeps the neighbour reads at index minus 1 and plus 1 at or inside
                ' index _CFS_PML_Depth and within the array.
                For yM = _CFS_PML_Depth + 1 To Frmmain._sizeOfY - _CFS_PML_Depth - 1
                    For xM = _CFS_PML_Depth + 1 To Frmmain._sizeOfX - _CFS_PML_Depth - 1
                        ' Only single-cell gaps close. In M _ _ M neither empty cell has metal on
                        ' both sides. Any part code of 1 or more counts as metal, and the filled
                        ' cell always becomes plain metal (1).
                        If partsGrid(xM, yM, zM) = 0 Then
                            If (partsGrid(xM - 1, yM, zM) >= 1) And (partsGrid(xM + 1, yM, zM) >= 1) Then
                                AddMetalCoefficients2(xM, yM, zM, _metalConductivity, Frmmain.ElementType.metal)
                            End If

                        End If
                    Next
                Next
            Next

        End If

        ' Runs after the horizontal pass, so cells filled there count as neighbours here. Both
        ' passes touch only the bottom and top metal layers.
        If Frmmain.JoinVerticalFlag Then
            For Each zM In {metalLayerBottom, metalLayer}
                For yM = _CFS_PML_Depth + 1 To Frmmain._sizeOfY - _CFS_PML_Depth - 1
                    For xM = _CFS_PML_Depth + 1 To Frmmain._sizeOfX - _CFS_PML_Depth - 1
                        If partsGrid(xM, yM, zM) = 0 Then
                            If (partsGrid(xM, yM - 1, zM) >= 1) And (partsGrid(xM, yM + 1, zM) >= 1) Then
                                AddMetalCoefficients2(xM, yM, zM, _metalConductivity, Frmmain.ElementType.metal)
                            End If

                        End If
                    Next
                Next
            Next
        End If
    End Sub


#End Region
#Region "ports"
    ''' <summary>
    ''' Sets part.part.fdtdRectf to a port's feed strip. The strip starts at nodePosition1 divided
    ''' by 10 and runs away from the node by rotation: 1 toward smaller Y, 3 toward larger X, 5
    ''' toward larger Y, 7 toward smaller X. It is fdtdPortMicrostripline.width wide, centred on the
    ''' node across its run, and fdtdPortLength times 1000 times CellSize long. Any other rotation
    ''' leaves fdtdRectf unchanged.
    ''' </summary>
    Sub DoPort(ByRef part As partObjectClass)

        Select Case part.part.rotation
            Case 1
                part.part.fdtdRectf.Width = Frmmain.fdtdPortMicrostripline.width
                part.part.fdtdRectf.Height = Frmmain.fdtdPortLengthY * 1000 * Frmmain.CellSizeY
                part.part.fdtdRectf.X = part.part.nodePosition1.X / 10 - Frmmain.fdtdPortMicrostripline.width / 2
                part.part.fdtdRectf.Y = part.part.nodePosition1.Y / 10 - Frmmain.fdtdPortLengthY * 1000 * Frmmain.CellSizeY
            ' Example: node (400,200), width 2, fdtdPortLengthX 10 and CellSizeX 0.0001 give a
            ' length of 1, so the rectangle is X 40, Y 19, Width 1, Height 2.
            Case 3
                part.part.fdtdRectf.Width = Frmmain.fdtdPortLengthX * 1000 * Frmmain.CellSizeX
                part.part.fdtdRectf.Height = Frmmain.fdtdPortMicrostripline.width
                part.part.fdtdRectf.X = part.part.nodePosition1.X / 10
                part.part.fdtdRectf.Y = part.part.nodePosition1.Y / 10 - part.part.fdtdRectf.Height / 2
            Case 5
                part.part.fdtdRectf.Width = Frmmain.fdtdPortMicrostripline.width
                part.part.fdtdRectf.Height = Frmmain.fdtdPortLengthY * 1000 * Frmmain.CellSizeY
                part.part.fdtdRectf.X = part.part.nodePosition1.X / 10 - Frmmain.fdtdPortMicrostripline.width / 2
                part.part.fdtdRectf.Y = part.part.nodePosition1.Y / 10
            Case 7
                part.part.fdtdRectf.Width = Frmmain.fdtdPortLengthX * 1000 * Frmmain.CellSizeX
                part.part.fdtdRectf.Height = Frmmain.fdtdPortMicrostripline.width
                part.part.fdtdRectf.X = part.part.nodePosition1.X / 10 - Frmmain.fdtdPortLengthX * 1000 * Frmmain.CellSizeX
                part.part.fdtdRectf.Y = part.part.nodePosition1.Y / 10 - part.part.fdtdRectf.Height / 2
        End Select


    End Sub
    ''' <summary>
    ''' Runs DoPort on every Portt part in the list and leaves all other parts as they are.
    ''' </summary>
    Sub CalculatePortFDTD(ByRef componentsTop As ArrayList)

        Dim part As partObjectClass
        Dim a As Integer

        For a = 0 To componentsTop.Count - 1

            part = componentsTop(a)
            If part.part.partType = Frmmain.Portt Then
                DoPort(part)
                ' Stores the part back at its index so that the list holds the entry with its new
                ' fdtdRectf.
                componentsTop(a) = part

            End If

        Next


    End Sub
    ''' <summary>
    ''' Fills the box that rect spans (X to X plus Width and Y to Y plus Height, both ends
    ''' inclusive), between bottomLayer and topLayer inclusive, with dielectric. Each cell gets part
    ''' code 13, a permittivity of VacuumPermittivity times Frmmain.Permittivity in all three
    ''' directions, and loss as its conductivity. Example: X 2 with Width 3 covers columns 2 to 5.
    ''' </summary>
    Sub FillInOffBoardPort(ByVal rect As RectangleF, ByVal topLayer As Integer, ByVal bottomLayer As Integer, ByVal position As Integer, ByVal layerBottom As Integer, ByVal layerNumber As Integer)

        Dim xm As Integer
        Dim ym As Integer
        Dim zm As Integer
        Dim er As Single
        Dim rectf As RectangleF

        rectf = rect


        rectf.X = 0
        rectf.Y = 0
        rectf.Width = Frmmain.circuitBoardWidth
        rectf.Height = Frmmain.circuitBoardHeight

        rectf = ConvertRectangleFToRectangle(rectf)

        er = VacuumPermittivity * Frmmain.Permittivity

        For zm = bottomLayer To topLayer
            For ym = rect.Y To rect.Y + rect.Height
                For xm = rect.X To rect.X + rect.Width
                    partsGrid(xm, ym, zm) = 13
                    ErX(xm, ym, zm) = er
                    ErY(xm, ym, zm) = er
                    ErZ(xm, ym, zm) = er
                    sigmaex(xm, ym, zm) = loss
                    sigmaey(xm, ym, zm) = loss
                    ConductivityZ(xm, ym, zm) = loss
                    ' Coefficients are recomputed for each cell right after its material changes,
                    ' so they use the new permittivity and conductivity.
                    CalculateCoeficientsForFDTD(xm, ym, zm)

                Next
            Next
        Next
        ' Metal is laid over rect only after the fill. Done first, the fill would overwrite it
        ' wherever layerBottom lies between bottomLayer and topLayer.
        AddMicrostripline(rect, _metalConductivity, Frmmain.ElementType.metal, layerBottom, layerNumber)

    End Sub

    ''' <summary>
    ''' Sorts portNumbers by portNumber, numbers the sorted slots from 0, then passes every board
    ''' component to AddIndividualPorts, expanding each subcircuit into its connections. The sort
    ''' moves only the portNumber field; all other fields stay in their slots.
    ''' </summary>
    Sub AddPorts(ByRef boardComponents As ArrayList, ByRef placePartsFlags As Boolean, ByVal fdtdAntennaFlag As Boolean, ByVal layerNumber As Integer, ByVal oppositeLayer As Integer)

        Dim positionCounter1 As Integer
        Dim positionCounter2 As Integer
        Dim portNumberCounter As Integer
        Dim portNumber As Integer
        Dim part As Object
        ' An ascending exchange sort: each slot is compared with every later slot and swapped when
        ' it is larger. Example: 3, 1, 2 becomes 1, 3, 2 after the first outer pass and 1, 2, 3
        ' after the second.
        For positionCounter1 = 0 To FDTDNumberOfPorts - 1
            portNumber = portNumbers(positionCounter1).portNumber
            For positionCounter2 = positionCounter1 + 1 To FDTDNumberOfPorts - 1
                If portNumber > portNumbers(positionCounter2).portNumber Then
                    portNumbers(positionCounter1).portNumber = portNumbers(positionCounter2).portNumber
                    portNumbers(positionCounter2).portNumber = portNumber
                    portNumber = portNumbers(positionCounter1).portNumber
                End If
            Next
        Next
        ' After this loop portPosition equals the slot index, and AddIndividualPorts copies it
        ' into each port's arrayPosition.
        For portNumberCounter = 0 To FDTDNumberOfPorts - 1
            portNumbers(portNumberCounter).portPosition = portNumberCounter
        Next

        ' part is an Object, so its members are resolved at run time. Each entry in a subcircuit's
        ' symbol.connections is cast to partObjectClass and handled as a part.
        For Each part In boardComponents
            If part.part.partType = Frmmain.Subcircuitt Then
                ' This loop uses AddPorts' own local portNumberCounter. The counter that
                ' AddIndividualPorts reads and advances is a different variable declared outside
                ' this method.
                For portNumberCounter = 0 To part.symbol.connections.Count - 1

                    AddIndividualPorts(CType(part.symbol.connections.Item(portNumberCounter), partObjectClass), placePartsFlags, portNumbers, layerNumber, oppositeLayer)

                Next

            Else
                AddIndividualPorts(part, placePartsFlags, portNumbers, layerNumber, oppositeLayer)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Acts only on a Portt part, and only when placePartsFlags is set. It draws the feed strip on
    ''' the chosen layer and on metalLayerBottom, a zero-thickness measurement line partway along
    ''' the strip, and a voltage source just past its far end. It then records the port at slot
    ''' portNumberCounter. layerNumber 1 selects metalLayer and sets topFlag; any other value
    ''' selects metalLayerBottom.
    ''' </summary>
    Sub AddIndividualPorts(ByRef part As partObjectClass, ByRef placePartsFlags As Boolean, ByRef portNumbers() As portData, ByVal layerNumber As Integer, ByVal oppositeLayer As Integer)



        Dim layerNumber2 As Integer
        Dim rectf As RectangleF
        Dim rectTopMetal As RectangleF
        Dim rectBottomMetal As RectangleF
        Dim componentTypeTop As partObjectClass
        Dim portPosition As Frmmain.portPosition

        If part.part.partType = Frmmain.Portt Then
            If layerNumber = 1 Then
                layerNumber2 = metalLayer
            Else
                layerNumber2 = metalLayerBottom
            End If

            If placePartsFlags Then

                ' A new record is made for each port so that no field carries over from the
                ' previous one. Fields a branch leaves unset, such as impedance for rotations 1
                ' and 5, stay at their defaults.
                portPosition = New Frmmain.portPosition
                For Each componentTypeTop In Frmmain.boardComponentsTop
                    If part.part.node1 = componentTypeTop.part.node1 Or _
                                part.part.node1 = componentTypeTop.part.node2 Or _
                                part.part.node1 = componentTypeTop.part.node3 Or _
                                part.part.node1 = componentTypeTop.part.node4 Then

                        Exit For
                    End If

                Next

                Select Case part.part.rotation
                    ' Rotation 1, strip above the node: the strip moves up one cell and gets a
                    ' height of fdtdPortLengthY cells. The measurement line sits half that height
                    ' down, less one cell, and the source sits one cell above the strip's top, so
                    ' positive is True.
                    Case 1
                        rectf = ConvertRectangleFToRectangle(part.part.fdtdRectf)
                        rectf.Height = Frmmain.fdtdPortLengthY
                        rectf.Y = rectf.Y - 1
                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.metal, layerNumber2, layerNumber)
                        ' A copy of the strip goes on metalLayerBottom with oppositeLayer as its
                        ' layer number, so the port has metal on both layers. The measurement line
                        ' and source below go only on layerNumber2.
                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.metal, metalLayerBottom, oppositeLayer)


                        rectTopMetal.Width = part.part.fdtdRectf.Width
                        rectBottomMetal.Width = part.part.fdtdRectf.Width

                        rectTopMetal.X = part.part.fdtdRectf.X
                        rectTopMetal.Y = part.part.fdtdRectf.Y
                        rectBottomMetal.X = part.part.fdtdRectf.X
                        rectBottomMetal.Y = part.part.fdtdRectf.Y


                        rectf = ConvertRectangleFToRectangle(rectTopMetal)
                        rectf.Height = 0
                        rectf.Y = rectf.Y + Frmmain.fdtdPortLengthY / 2 - 1


                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.measurement, layerNumber2, layerNumber)

                        portPosition.measurementPositionIn = rectf

                        rectf = ConvertRectangleFToRectangle(rectBottomMetal)
                        rectf.Height = 0
                        rectf.Y = rectf.Y - 1

                        ' The source uses Frmmain.CharacteristicImpedance and the part's
                        ' orientationVertical, and its rectangle is kept as sourcePositionOut.
                        AddVoltageSourceZ2(rectf, Frmmain.CharacteristicImpedance, part.part.orientationVertical, layerNumber2, Frmmain.ElementType.source)
                        portPosition.number = part.part.portNumber(1)
                        portPosition.orientationVertical = part.part.orientationVertical
                        portPosition.positive = True
                        portPosition.sourcePositionOut = rectf
                        portPosition.arrayPosition = portNumbers(portNumberCounter).portPosition

                        ' angle is half the port length in cells, times CellSizeY, as a fraction
                        ' of fdtdPortMicrostripline.length, times 2π. It is negative for rotations
                        ' 1 and 3 and positive for 5 and 7. Example: 10 cells, CellSizeY 0.001 and
                        ' a length of 0.04 give about -0.785.
                        portPosition.angle = (-Frmmain.fdtdPortLengthY) / 2 * Frmmain.CellSizeY / Frmmain.fdtdPortMicrostripline.length * 2 * Math.PI






                    ' Rotation 3, strip to the right: only this branch clips the strip, the
                    ' measurement line and the source with ClipIfOutSideBoard. The line sits at X
                    ' plus half of fdtdPortLengthX and the source at X plus fdtdPortLengthX, with
                    ' positive False.
                    Case 3
                        rectf = ConvertRectangleFToRectangle(part.part.fdtdRectf)
                        rectf.Width = Frmmain.fdtdPortLengthX

                        rectf = ClipIfOutSideBoard(rectf)

                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.metal, layerNumber2, layerNumber)
                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.metal, metalLayerBottom, oppositeLayer)

                        rectTopMetal.Width = part.part.fdtdRectf.Width
                        rectBottomMetal.Width = part.part.fdtdRectf.Width

                        rectTopMetal.Height = part.part.fdtdRectf.Height
                        rectBottomMetal.Height = part.part.fdtdRectf.Height

                        rectTopMetal.X = part.part.fdtdRectf.X
                        rectTopMetal.Y = part.part.fdtdRectf.Y
                        rectBottomMetal.X = part.part.fdtdRectf.X
                        rectBottomMetal.Y = part.part.fdtdRectf.Y

                        rectf = ConvertRectangleFToRectangle(rectTopMetal)
                        rectf.Width = 0
                        rectf.X = rectf.X + Frmmain.fdtdPortLengthX / 2

                        rectf = ClipIfOutSideBoard(rectf)

                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.measurement, layerNumber2, layerNumber)

                        portPosition.measurementPositionIn = rectf
                        rectf = ConvertRectangleFToRectangle(rectBottomMetal)
                        rectf.Width = 0
                        rectf.X = rectf.X + Frmmain.fdtdPortLengthX

                        rectf = ClipIfOutSideBoard(rectf)

                        AddVoltageSourceZ2(rectf, Frmmain.CharacteristicImpedance, part.part.orientationVertical, layerNumber2, Frmmain.ElementType.source)

                        portPosition.number = part.part.portNumber(1)
                        portPosition.orientationVertical = part.part.orientationVertical
                        portPosition.positive = False
                        portPosition.sourcePositionOut = rectf
                        portPosition.arrayPosition = portNumbers(portNumberCounter).portPosition
                        portPosition.impedance = part.part.Value

                        portPosition.angle = (-Frmmain.fdtdPortLengthX) / 2 * Frmmain.CellSizeX / Frmmain.fdtdPortMicrostripline.length * 2 * Math.PI


                    ' Rotation 5, strip below the node: the measurement line sits at Y plus half
                    ' of fdtdPortLengthY and the source at Y plus fdtdPortLengthY; positive is
                    ' False and the angle is positive.
                    Case 5
                        rectf = ConvertRectangleFToRectangle(part.part.fdtdRectf)
                        rectf.Height = Frmmain.fdtdPortLengthY

                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.metal, layerNumber2, layerNumber)
                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.metal, metalLayerBottom, oppositeLayer)


                        rectTopMetal.Width = part.part.fdtdRectf.Width
                        rectBottomMetal.Width = part.part.fdtdRectf.Width


                        rectTopMetal.Width = part.part.fdtdRectf.Width
                        rectBottomMetal.Width = part.part.fdtdRectf.Width
                        rectTopMetal.X = part.part.fdtdRectf.X
                        rectBottomMetal.X = part.part.fdtdRectf.X
                        rectBottomMetal.Y = part.part.fdtdRectf.Y
                        rectTopMetal.Y = part.part.fdtdRectf.Y


                        rectf = ConvertRectangleFToRectangle(rectTopMetal)
                        rectf.Y = rectf.Y + Frmmain.fdtdPortLengthY / 2
                        rectf.Height = 0


                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.measurement, layerNumber2, layerNumber)

                        portPosition.measurementPositionIn = rectf

                        rectf = ConvertRectangleFToRectangle(rectBottomMetal)
                        rectf.Height = 0

                        rectf.Y = rectf.Y + Frmmain.fdtdPortLengthY

                        AddVoltageSourceZ2(rectf, Frmmain.CharacteristicImpedance, part.part.orientationVertical, layerNumber2, Frmmain.ElementType.source)

                        portPosition.number = part.part.portNumber(1)
                        portPosition.orientationVertical = part.part.orientationVertical
                        portPosition.positive = False
                        portPosition.sourcePositionOut = rectf
                        portPosition.angle = Frmmain.fdtdPortLengthY / 2 * Frmmain.CellSizeY / Frmmain.fdtdPortMicrostripline.length * 2 * Math.PI

                        portPosition.arrayPosition = portNumbers(portNumberCounter).portPosition

                    ' Rotation 7, strip to the left: the strip and the source are both shifted one
                    ' cell left and the measurement line sits at X plus half of fdtdPortLengthX;
                    ' positive is True.
                    Case 7
                        rectf = ConvertRectangleFToRectangle(part.part.fdtdRectf)
                        rectf.X = rectf.X - 1
                        rectf.Width = Frmmain.fdtdPortLengthX
                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.metal, layerNumber2, layerNumber)
                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.metal, metalLayerBottom, oppositeLayer)

                        rectTopMetal.Width = part.part.fdtdRectf.Width
                        rectBottomMetal.Width = part.part.fdtdRectf.Width

                        rectTopMetal.Height = part.part.fdtdRectf.Height
                        rectBottomMetal.Height = part.part.fdtdRectf.Height

                        rectTopMetal.X = part.part.fdtdRectf.X
                        rectTopMetal.Y = part.part.fdtdRectf.Y
                        rectBottomMetal.X = part.part.fdtdRectf.X
                        rectBottomMetal.Y = part.part.fdtdRectf.Y

                        rectf = ConvertRectangleFToRectangle(rectTopMetal)
                        rectf.Width = 0
                        rectf.X = rectf.X + Frmmain.fdtdPortLengthX / 2

                        AddMicrostripline(rectf, _metalConductivity, Frmmain.ElementType.measurement, layerNumber2, layerNumber)

                        portPosition.measurementPositionIn = rectf
                        rectf = ConvertRectangleFToRectangle(rectBottomMetal)
                        rectf.X = rectf.X - 1
                        rectf.Width = 0

                        AddVoltageSourceZ2(rectf, Frmmain.CharacteristicImpedance, part.part.orientationVertical, layerNumber2, Frmmain.ElementType.source)

                        portPosition.number = part.part.portNumber(1)
                        portPosition.orientationVertical = part.part.orientationVertical
                        portPosition.positive = True
                        portPosition.sourcePositionOut = rectf
                        portPosition.angle = Frmmain.fdtdPortLengthX / 2 * Frmmain.CellSizeX / Frmmain.fdtdPortMicrostripline.length * 2 * Math.PI
                        portPosition.arrayPosition = portNumbers(portNumberCounter).portPosition
                        portPosition.impedance = part.part.Value


                End Select
                portPosition.deviceFlag = False

                ' Frmmain.FDTDPortnumbers and ports share the slot portNumberCounter, so the n-th
                ' placed port fills slot n in both arrays.
                Frmmain.FDTDPortnumbers(portNumberCounter).arrayPosition = portPosition.arrayPosition
                Frmmain.FDTDPortnumbers(portNumberCounter).portNo = portPosition.number
                Frmmain.FDTDPortnumbers(portNumberCounter).node = part.part.node1
                Frmmain.FDTDPortnumbers(portNumberCounter).listPosition = portNumbers(portNumberCounter).listPosition

                If layerNumber = 1 Then
                    portPosition.topFlag = True
                Else
                    portPosition.topFlag = False
                End If

                ports(portNumberCounter) = portPosition
                ' portNumberCounter is not local here, so its value carries over between calls. It
                ' also advances when the rotation matched no case, and that slot then keeps a
                ' record with default fields.
                portNumberCounter = portNumberCounter + 1
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
