' Turns board parts into FDTD grid geometry. Each part's size and position are scaled into
' cell-space rectangles and clipped to the grid. Each is then written as metal on a layer or, when
' removing, cleared over an area widened by the copper-pour gap. AddParts is the entry point: it
' picks the layer, empties the inductor lists, expands subcircuits into their member parts and
' sends every part through AddIndividualParts, then draws vias in a second pass.
' AddIndividualParts dispatches on part type, handling strips, lumped parts, wires and coupled
' lines itself and passing junctions, radial stubs, devices, antennas and diagonal lines to their
' own routines. GetTheNumberOfPorts fills the shared portNumbers array, and the two clip functions
' keep rectangles inside the grid and points inside the PML and port margins.
Option Compare Text
Option Strict Off
Option Explicit On

Imports PartLayout

Namespace Selrorio
Partial Public Class FDTDClass


    ''' <summary>
    ''' Writes one part into the grid. For rectangular parts it builds rectf for the metal itself
    ''' and copperPourRectf for that area grown by Frmmain.copperPourGap. It then writes rectf when
    ''' placing, and the enlarged pour area with conductivity 0 when removing.
    ''' </summary>
    Public Sub AddIndividualParts(ByRef part As partObjectClass, ByRef placePartsFlags As Boolean, ByRef portNumbers() As portData, layerNumber As Integer, oppositeLayer As Integer)
        Dim i, k As Integer
        Dim j As Integer
        Dim rectf As RectangleF
        Dim copperPourRectf As RectangleF
        Dim rect, copperpourRect As RectangleF
        Dim whichLayer As Integer

        ' Only layerNumber 1 selects metalLayer; every other value, including 0, selects
        ' metalLayerBottom. AddParts uses the opposite test and treats only 0 as bottom.
        If layerNumber = 1 Then
            whichLayer = metalLayer
        Else
            whichLayer = metalLayerBottom
        End If

        Select Case part.part.partType
            Case Frmmain.Portt 'this is has to already be drawn to the grid.
            Case Frmmain.Lumpedd
                If part.part.orientationVertical Then
                    ' Sizes are scaled by 1000 and positions by 1/10, and the position marks the
                    ' far corner, so the rectangle extends left and up from it. Width 0.002 and
                    ' length 0.01 at position (500, 300) give a 2 by 10 rectangle at X 48, Y 20.
                    rectf.Width = part.part.width * 1000
                    rectf.Height = part.part.length * 1000
                    rectf.X = (part.part.positionX / 10) - rectf.Width
                    rectf.Y = (part.part.positionY / 10) - rectf.Height

                    ' The pour starts flush with the top of the part when node1 is connected and
                    ' its copper-pour flag is set; otherwise it starts one gap above. With gap 3
                    ' and rectf.Y 20, Y is 20 or 17.
                    If part.part.node1 <> 0 And part.part.copperPourNode1Flag = True Then
                        copperPourRectf.Y = rectf.Y
                    Else
                        copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                    End If

                    If part.part.node2 <> 0 And part.part.copperPourNode2Flag Then
                        copperPourRectf.Height = rectf.Height + Frmmain.copperPourGap
                    Else
                        copperPourRectf.Height = rectf.Height + Frmmain.copperPourGap
                    End If

                    ' Across the part the pour extends one gap on each side. With gap 3, a 2-wide
                    ' part at X 48 gives a pour from X 45 that is 8 wide.
                    copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                    copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                Else 'not vertical
                    ' Horizontal parts swap the axes: length runs along X and width along Y. Node1
                    ' now decides whether the pour is flush at the left end instead of the top,
                    ' and the pour surrounds the part by one gap above and below.
                    rectf.Height = part.part.width * 1000
                    rectf.Width = part.part.length * 1000
                    rectf.X = (part.part.positionX / 10) - rectf.Width
                    rectf.Y = (part.part.positionY / 10) - rectf.Height

                    If part.part.node1 <> 0 And part.part.copperPourNode1Flag Then
                        copperPourRectf.X = rectf.X
                    Else
                        copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                    End If

                    If part.part.node2 <> 0 And part.part.copperPourNode2Flag Then
                        copperPourRectf.Width = rectf.Width + Frmmain.copperPourGap
                    Else
                        copperPourRectf.Width = rectf.Width + Frmmain.copperPourGap
                    End If

                    copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                    copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap
                End If

                ' Both rectangles are converted and then clipped to the grid before either is
                ' written, so a part hanging off the board is trimmed rather than written past the
                ' edge.
                rect = ConvertRectangleFToRectangle(rectf)
                rect = ClipIfOutSideBoard(rect)
                copperpourRect = ConvertRectangleFToRectangle(copperPourRectf)
                copperpourRect = ClipIfOutSideBoard(copperpourRect)

                ' Placing hands the whole part to the resistor, capacitor or inductor routine
                ' chosen by RCL, so rect is not used here; an RCL matching none of the three
                ' places nothing. Removing clears the gap-enlarged pour rectangle.
                If placePartsFlags Then 'Placing
                    Select Case part.part.RCL

                        'Added on 15/11/9 for fdtd 1.4
                        Case Frmmain.Resistorr
                            AddResistance2(part, _metalConductivity, whichLayer, layerNumber)
                        Case Frmmain.Capacitorr
                            AddCapacitance2(part, _metalConductivity, whichLayer, layerNumber)
                        Case Frmmain.Inductorr
                            AddInductance2(part, _metalConductivity, whichLayer, layerNumber)
                    End Select
                Else 'Removing...
                    AddMicrostripline(copperpourRect, 0, Frmmain.ElementType.removeMetal, whichLayer, layerNumber)
                End If

            ' A plain microstrip uses the same rectangle and pour geometry as the lumped case, but
            ' placing writes rect directly as metal with _metalConductivity.
            Case Frmmain.Microstriplinee
                If part.part.orientationVertical Then
                    rectf.Width = part.part.width * 1000
                    rectf.Height = part.part.length * 1000
                    rectf.X = (part.part.positionX / 10) - rectf.Width
                    rectf.Y = (part.part.positionY / 10) - rectf.Height
                    If part.part.node1 <> 0 And part.part.copperPourNode1Flag Then
                        copperPourRectf.Y = rectf.Y
                    Else
                        copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                    End If

                    If part.part.node2 <> 0 And part.part.copperPourNode2Flag Then
                        copperPourRectf.Height = rectf.Height + Frmmain.copperPourGap
                    Else
                        copperPourRectf.Height = rectf.Height + Frmmain.copperPourGap
                    End If

                    copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                    copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                Else 'not vertical
                    rectf.Height = part.part.width * 1000
                    rectf.Width = part.part.length * 1000
                    rectf.X = (part.part.positionX / 10) - rectf.Width
                    rectf.Y = (part.part.positionY / 10) - rectf.Height
                    If part.part.node1 <> 0 And part.part.copperPourNode1Flag Then
                        copperPourRectf.X = rectf.X
                    Else
                        copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                    End If

                    If part.part.node2 <> 0 And part.part.copperPourNode2Flag Then
                        copperPourRectf.Width = rectf.Width + Frmmain.copperPourGap
                    Else
                        copperPourRectf.Width = rectf.Width + Frmmain.copperPourGap
                    End If

                    copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                    copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap

                End If

                rect = ConvertRectangleFToRectangle(rectf)
                rect = ClipIfOutSideBoard(rect)
                copperpourRect = ConvertRectangleFToRectangle(copperPourRectf)
                copperpourRect = ClipIfOutSideBoard(copperpourRect)

                If placePartsFlags Then
                    AddMicrostripline(rect, _metalConductivity, Frmmain.ElementType.metal, whichLayer, layerNumber)
                Else
                    AddMicrostripline(copperpourRect, 0, Frmmain.ElementType.removeMetal, whichLayer, layerNumber)
                End If

            Case Frmmain.Wiree

                ' A wire is built as a bridge: posts of wire cells stand on two opposite edges of
                ' its rectangle, and a flat strip at whichLayer + wireHeightFdtd joins their tops.
                If part.part.orientationVertical Then
                    rectf.Width = part.part.width * 1000
                    rectf.Height = part.part.length * 1000
                    rectf.X = (part.part.positionX / 10) - rectf.Width
                    rectf.Y = (part.part.positionY / 10) - rectf.Height
                    rect = ConvertRectangleFToRectangle(rectf)
                    rect = ClipIfOutSideBoard(rect)
                    ' Int(Width + 1) adds one and drops any fraction, so a width of 2.4 becomes 3.
                    ' Because the loop bound below is inclusive, i then runs from X to X + 3,
                    ' covering four cells.
                    rect.Width = Int(rect.Width + 1)
                    'Top and bottom of wire...
                    j = rect.Y
                    ' j was just set to the rectangle's top edge, and each cell across that row
                    ' gets a post.
                    For i = rect.X To rect.X + rect.Width
                        ' Posts start at whichLayer and rise wireHeightFdtd cells
                        ' inclusive. Only the two end rows get posts.
                        For k = whichLayer To whichLayer + wireHeightFdtd
                            AddMetalCoefficientsForViasAndWireZ(i, j, k, _metalConductivity, Frmmain.ElementType.wire, layerNumber)
                        Next
                    Next

                    ' The second row of posts is at Y + Height, so the two rows sit Height cells
                    ' apart.
                    j = rect.Y + rect.Height
                    For i = rect.X To rect.X + rect.Width
                        For k = whichLayer To whichLayer + wireHeightFdtd
                            AddMetalCoefficientsForViasAndWireZ(i, j, k, _metalConductivity, Frmmain.ElementType.wire, layerNumber)
                        Next
                    Next
                Else
                    rectf.Height = part.part.width * 1000
                    rectf.Width = part.part.length * 1000
                    rectf.X = (part.part.positionX / 10) - rectf.Width
                    rectf.Y = (part.part.positionY / 10) - rectf.Height
                    rect = ConvertRectangleFToRectangle(rectf)
                    rect = ClipIfOutSideBoard(rect)
                    ' For a horizontal wire the posts are columns at the left and right edges, so
                    ' it is the height, not the width, that is widened by Int(Height + 1).
                    rect.Height = Int(rect.Height + 1)
                    'Left and right of wire....
                    i = rect.X
                    For j = rect.Y To rect.Y + rect.Height
                        For k = whichLayer To whichLayer + wireHeightFdtd
                            AddMetalCoefficientsForViasAndWireZ(i, j, k, _metalConductivity, Frmmain.ElementType.wire, layerNumber)
                        Next
                    Next

                    i = rect.X + rect.Width
                    For j = rect.Y To rect.Y + rect.Height
                        For k = whichLayer To whichLayer + wireHeightFdtd
                            AddMetalCoefficientsForViasAndWireZ(i, j, k, _metalConductivity, Frmmain.ElementType.wire, layerNumber)
                        Next
                    Next

                End If

                ' The joining strip uses rect as widened above and sits at the top layer of the
                ' posts. It is tagged ElementType.wire like the posts.
                AddMicrostripline(rect, _metalConductivity, Frmmain.ElementType.wire, whichLayer + wireHeightFdtd, layerNumber)

            Case Frmmain.Junctionn
                ' AddJunction receives the inner part record and placePartsFlags; layerNumber is
                ' not passed to it.
                AddJunction(part.part, placePartsFlags, whichLayer, Frmmain.ElementType.metal)

            Case Frmmain.Microstripcoupledd
                ' A coupled line is two strips of equal size. The first uses nodes 1 and 2 and the
                ' same position rule as a single microstrip.
                If part.part.orientationVertical Then
                    rectf.Width = part.part.width * 1000
                    rectf.Height = part.part.length * 1000
                    rectf.X = (part.part.positionX / 10) - rectf.Width
                    rectf.Y = (part.part.positionY / 10) - rectf.Height

                    ' The pour starts as a full ring one gap wide and is then adjusted by the node
                    ' flags below.
                    copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                    copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                    copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                    copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap

                    ' With only node1 connected, the pour is flush at the top and grows one gap at
                    ' the bottom: Y 20, height 10 and gap 3 give Y 20, height 13. With only node2
                    ' connected, it starts one gap above and stops flush at the bottom (Y 17,
                    ' height 13). With neither or both, it keeps the full ring (Y 17, height 16).
                    If part.part.node1 <> 0 And part.part.copperPourNode1Flag = True Then
                        If part.part.node2 <> 0 And part.part.copperPourNode2Flag = True Then
                            copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                            copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap
                        Else
                            copperPourRectf.Y = rectf.Y
                            copperPourRectf.Height = rectf.Height + Frmmain.copperPourGap
                        End If
                    ElseIf part.part.node2 <> 0 And part.part.copperPourNode2Flag = True Then
                        copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                        copperPourRectf.Height = rectf.Height + Frmmain.copperPourGap
                    Else
                        copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                        copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap
                    End If
                Else 'not vertical
                    rectf.Height = part.part.width * 1000
                    rectf.Width = part.part.length * 1000
                    rectf.X = (part.part.positionX / 10) - rectf.Width
                    rectf.Y = (part.part.positionY / 10) - rectf.Height

                    copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                    copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                    copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                    copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap

                    ' The horizontal case applies the same flags on X. Only node1 makes the pour
                    ' flush on the left, and only node2 flush on the right. With both, it starts
                    ' flush on the left yet stays two gaps wider than the strip: X 48, width 10
                    ' and gap 3 give X 48, width 16.
                    If part.part.node1 <> 0 And part.part.copperPourNode1Flag = True Then
                        If part.part.node2 <> 0 And part.part.copperPourNode2Flag = True Then
                            copperPourRectf.X = rectf.X
                            copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                        Else
                            copperPourRectf.X = rectf.X
                            copperPourRectf.Width = rectf.Width + Frmmain.copperPourGap
                        End If
                    ElseIf part.part.node2 <> 0 And part.part.copperPourNode2Flag = True Then
                        copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                        copperPourRectf.Width = rectf.Width + Frmmain.copperPourGap
                    Else
                        copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                        copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                    End If
                End If

                rect = ConvertRectangleFToRectangle(rectf)
                rect = ClipIfOutSideBoard(rect)
                copperpourRect = ConvertRectangleFToRectangle(copperPourRectf)
                copperpourRect = ClipIfOutSideBoard(copperpourRect)

                If placePartsFlags Then
                    AddMicrostripline(rect, _metalConductivity, Frmmain.ElementType.metal, whichLayer, layerNumber)
                Else
                    AddMicrostripline(copperpourRect, 0, Frmmain.ElementType.removeMetal, whichLayer, layerNumber)
                End If

                If part.part.orientationVertical Then
                    rectf.Width = part.part.width * 1000
                    rectf.Height = part.part.length * 1000
                    ' The second strip sits beside the first with a separation*1000 gap between
                    ' them. Vertically it is shifted left by one more strip width plus the
                    ' separation. With width 2, separation 1 and positionX/10 of 50, the first
                    ' strip spans X 48 to 50 and the second X 45 to 47.
                    rectf.X = (part.part.positionX / 10) - 2 * rectf.Width - part.part.separation * 1000
                    rectf.Y = (part.part.positionY / 10) - rectf.Height
                    copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                    copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                    copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                    copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap

                    ' Nodes 3 and 4 drive the second strip's pour with the same flush rules that
                    ' nodes 1 and 2 apply to the first.
                    If part.part.node3 <> 0 And part.part.copperPourNode3Flag = True Then
                        If part.part.node4 <> 0 And part.part.copperPourNode4Flag = True Then
                            copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                            copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap
                        Else
                            copperPourRectf.Y = rectf.Y
                            copperPourRectf.Height = rectf.Height + Frmmain.copperPourGap
                        End If
                    ElseIf part.part.node4 <> 0 And part.part.copperPourNode4Flag = True Then
                        copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                        copperPourRectf.Height = rectf.Height + Frmmain.copperPourGap
                    Else
                        copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                        copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap
                    End If
                Else

                    rectf.Height = part.part.width * 1000
                    rectf.Width = part.part.length * 1000
                    rectf.X = (part.part.positionX / 10) - rectf.Width
                    ' Horizontally the second strip is shifted up instead, by one strip height
                    ' plus the separation.
                    rectf.Y = (part.part.positionY / 10) - 2 * rectf.Height - part.part.separation * 1000

                    copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                    copperPourRectf.Y = rectf.Y - Frmmain.copperPourGap
                    copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                    copperPourRectf.Height = rectf.Height + 2 * Frmmain.copperPourGap

                    If part.part.node3 <> 0 And part.part.copperPourNode3Flag = True Then
                        If part.part.node4 <> 0 And part.part.copperPourNode4Flag = True Then
                            copperPourRectf.X = rectf.X
                            copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                        Else
                            copperPourRectf.X = rectf.X
                            copperPourRectf.Width = rectf.Width + Frmmain.copperPourGap
                        End If
                    ElseIf part.part.node4 <> 0 And part.part.copperPourNode4Flag = True Then
                        copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                        copperPourRectf.Width = rectf.Width + Frmmain.copperPourGap
                    Else
                        copperPourRectf.X = rectf.X - Frmmain.copperPourGap
                        copperPourRectf.Width = rectf.Width + 2 * Frmmain.copperPourGap
                    End If

                End If

                'Added on 27/11/10: Second part of the coupled microstrip
                rect = ConvertRectangleFToRectangle(rectf)
                ' Both strips go to the same layer; placing writes metal and removing clears the
                ' pour, as for the first strip.
                rect = ClipIfOutSideBoard(rect)
                copperpourRect = ConvertRectangleFToRectangle(copperPourRectf)
                copperpourRect = ClipIfOutSideBoard(copperpourRect)

                If placePartsFlags Then
                    AddMicrostripline(rect, _metalConductivity, Frmmain.ElementType.metal, whichLayer, layerNumber)
                Else
                    AddMicrostripline(copperpourRect, 0, Frmmain.ElementType.removeMetal, whichLayer, layerNumber)
                End If

            Case Frmmain.Radial_Stubb
                ' Radial stubs are drawn by part.radialStub, which receives this FDTDClass, the
                ' grid and cell sizes, the PML depth, partsGrid, the port offsets, the layer and
                ' placePartsFlags.
                part.radialStub.DrawRadialStubFDTD(part.part, Frmmain._sizeOfX, Frmmain._sizeOfY, Me, whichLayer, _metalConductivity, _CFS_PML_Depth, partsGrid, placePartsFlags, Frmmain.portdyTop, Frmmain.portdxLeft, Frmmain.CellSizeX, Frmmain.CellSizeY, layerNumber)

            'Added on 08/02/11 to enable the placing of a device
            Case Frmmain.Devicee, Frmmain.Antennaa
                ' The search below reuses deviceDataClass as its loop variable. Exit For leaves it
                ' on the entry whose partNumber matches. With no match it is left on the last
                ' entry, and with an empty deviceArray it stays the DeviceClass constructed here.
                Dim deviceDataClass As New DeviceClass(noOfPoints, 1)
                'Find out which number the device belongs to 
                For Each deviceDataClass In part.multipleDevice.deviceArray

                    If part.part.partNumber = deviceDataClass.partNumber Then
                        Exit For
                    End If
                Next

                ' The selected device draws itself with the same grid, PML and partsGrid context
                ' that the radial stub gets, plus placePartsFlags, so one call serves both placing
                ' and removing.
                deviceDataClass.DrawDeviceFDTD(part, Frmmain._sizeOfX, Frmmain._sizeOfY, Me, whichLayer, _metalConductivity, _CFS_PML_Depth, partsGrid, placePartsFlags, 50, layerNumber)

            'Added on 01/02/2011 (See directives.py, frmmain and modulegeneral)
            Case Frmmain.DiagonalMicrostriplinee
                ' Diagonal lines build their own geometry inside AddDiagonalMicrostripline, so no
                ' rectangle or pour is computed here. Removal passes conductivity 0 with
                ' ElementType.removeMetal.
                If placePartsFlags Then 'add part
                    AddDiagonalMicrostripline(part, _metalConductivity, Frmmain.ElementType.metal, placePartsFlags, layerNumber)
                Else 'Remove part - only experimental
                    AddDiagonalMicrostripline(part, 0, Frmmain.ElementType.removeMetal, placePartsFlags, layerNumber)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Port parts are counted and read from Frmmain.boardComponentsTop directly, not from the
    ''' argument.
    ''' </summary>
    Public Sub GetTheNumberOfPorts(boarcdComponentsTop As ArrayList)

        FDTDNumberOfPorts = NetlistOperations.CountPorts(Frmmain.boardComponentsTop)
        ' ReDim portNumbers(N) gives indices 0 to N, one slot more than the count, and discards
        ' any earlier contents.
        ReDim portNumbers(FDTDNumberOfPorts)

        ' Slots are filled from the current portCounter, which is not reset here, so filling
        ' starts at slot 0 only when portCounter is 0 on entry. Each port stores element 1 of its
        ' portNumber array.
        For Each part As partObjectClass In Frmmain.boardComponentsTop
            If part.part.partType = Frmmain.Portt Then
                portNumbers(portCounter).portNumber = part.part.portNumber(1)
                portCounter += 1
            End If
        Next
        ' Afterwards portCounter holds the index of the last filled slot: three ports, starting
        ' from 0, fill slots 0 to 2 and leave portCounter at 2.
        portCounter -= 1
        portNumberCounter = 0

    End Sub

    ''' <summary>
    ''' Writes every part of one board list for one layer. Whether the grid gains metal or loses it
    ''' depends on placePartsFlags, which is passed unchanged to each part.
    ''' </summary>
    Public Sub AddParts(ByRef boardComponents As ArrayList, ByRef placePartsFlags As Boolean, fdtdAntennaFlag As Boolean, layerNumber As Integer, oppositeLayer As Integer)

        Dim j As Integer
        Dim copyPartObject As New partObjectClass
        Dim metalListA As Integer, whichLayer As Integer

        ' Only layerNumber 0 selects metalLayerBottom here; any other value selects metalLayer.
        If layerNumber = 0 Then
            metalListA = metalLayerBottom
            whichLayer = metalLayerBottom
        Else
            metalListA = metalLayer
            whichLayer = metalLayer
        End If

        ' Both inductor lists are emptied before the parts are walked, so each call starts them
        ' afresh.
        inductorArrayList.Clear()
        inductorSourceArrayList.Clear()
        'Add the additional parts to the 
        For Each part As partObjectClass In boardComponents
            Select Case part.part.partType
                'Added on 30/04/09.
                Case Frmmain.Subcircuitt
                    ' Subcircuit members are placed one by one, and only one level is expanded. A
                    ' subcircuit nested inside another reaches AddIndividualParts, which has no
                    ' Subcircuitt case and writes nothing for it.
                    For j = 0 To part.multipleDevice.partArray.Count - 1
                        copyPartObject = part.multipleDevice.partArray(j)
                        AddIndividualParts(copyPartObject, placePartsFlags, portNumbers, layerNumber, oppositeLayer)
                    Next
                    'added on 10/6/7 for fdtd 1.3

                Case Else
                    AddIndividualParts(part, placePartsFlags, portNumbers, layerNumber, oppositeLayer)

            End Select
        Next

        ' Vias get their own pass after every other top-level part has been written. They receive
        ' both metalLayer and metalLayerBottom rather than the chosen layer. A via held inside a
        ' subcircuit is not drawn, since AddIndividualParts has no Viass case.
        For Each part As partObjectClass In boardComponents
            Select Case part.part.partType
                Case Frmmain.Viass
                    part.vias.DrawViaFDTD(part, Me, metalLayer, metalLayerBottom, _metalConductivity, _CFS_PML_Depth, partsGrid, placePartsFlags, layerNumber)

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Clamps a point into the interior beyond the PML and port margins. The tests read the
    ''' original pointf, and each axis is handled on its own.
    ''' </summary>
    Public Function ClipIfOutSideBoardPoint(pointf As PointF) As PointF

        Dim newPoint As PointF = pointf

        ' The lower bounds are _CFS_PML_Depth + portdxLeft for X and _CFS_PML_Depth + portdyTop
        ' for Y. With PML 10 and offsets 5, an X of 8 becomes 15.
        If (pointf.X < _CFS_PML_Depth + Frmmain.portdxLeft) Then
            newPoint.X = _CFS_PML_Depth + Frmmain.portdxLeft
        End If
        'Changed on 03/03/2008
        If pointf.X > _width / Frmmain.CellSizeX + 2 * _CFS_PML_Depth + Frmmain.portdxLeft + Frmmain.portdxRight Then
            newPoint.X = _width / Frmmain.CellSizeX - 2 * _CFS_PML_Depth + Frmmain.portdxLeft + Frmmain.portdxRight
        End If

        If pointf.Y < _CFS_PML_Depth + Frmmain.portdyTop Then
            newPoint.Y = _CFS_PML_Depth + Frmmain.portdyTop
        End If

        'Changed on 03/03/2008
        If pointf.Y > _height / Frmmain.CellSizeY + 2 * _CFS_PML_Depth + Frmmain.portdyBottom + Frmmain.portdyTop Then
            newPoint.Y = _height / Frmmain.CellSizeY - 2 * _CFS_PML_Depth + Frmmain.portdyTop + Frmmain.portdyBottom
        End If

        Return newPoint

    End Function

    ''' <summary>
    ''' Clips to the whole grid, 0 to Frmmain._sizeOfX and _sizeOfY, with no PML or port margin.
    ''' RectangleF is a structure, so newRect is a copy and rectf is left as given.
    ''' </summary>
    Public Function ClipIfOutSideBoard(ByRef rectf As RectangleF) As RectangleF
        Dim newRect As RectangleF = rectf

        ' A negative X moves to 0 and the width shrinks by the overhang: X -3 with width 10 gives
        ' X 0, width 7. A rectangle wholly left of 0, such as X -20 with width 10, ends with width
        ' -10.
        If rectf.X < 0 Then
            newRect.X = 0
            newRect.Width = newRect.Width + rectf.X
        End If

        ' The right edge is tested with the width passed in. If it passes _sizeOfX, the width is
        ' cut to end there: X 95 with width 10 on a 100-cell grid gives width 5.
        If newRect.X + rectf.Width > Frmmain._sizeOfX Then
            newRect.Width = CInt(Frmmain._sizeOfX - newRect.X)
        End If

        ' Y and height follow the same rules against 0 and _sizeOfY.
        If rectf.Y < 0 Then
            newRect.Y = 0
            newRect.Height = newRect.Height + rectf.Y
        End If

        If (newRect.Y + rectf.Height > Frmmain._sizeOfY) Then
            newRect.Height = CInt(Frmmain._sizeOfY - newRect.Y)
        End If

        Return newRect

    End Function

End Class
End Namespace
