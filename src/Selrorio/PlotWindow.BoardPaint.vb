' Paints the parts on the board and works out which connection nodes of the current part
' (Frmmain.currentpartObject) touch nodes of parts already on the board. Each touch is recorded in
' Frmmain.collision, and the touching nodes are coloured active. Dopicturebox1Paint2 drives the
' whole pass. It resets colours through ClearNodeColoursArray and ClearNodeColoursPart, and tests
' every node or pad of each board part against every node or pad of a cloned working copy of the
' current part, using squares the size of Frmmain.connectingCrosses. It then hands each board part
' to drawComponent. Subcircuits are walked member by member and footprint parts pad by pad. State
' is shared through Frmmain (colour arrays, collision records, the current part) and the
' _cursorNodePos field, so inactive colours must be set before active ones are assigned.
' DrawSubcircuit separately turns existing collision records into active colours on a part's
' members.
Option Compare Text
Option Strict On

Imports PartLayout

Namespace Selrorio
Partial Public Class PlotWindow

    ''' <summary>
    ''' Either draws every part in array as it stands, or runs the collision pass over it. The pass
    ''' works on a clone of Frmmain.currentpartObject and assigns the result back to
    ''' Frmmain.currentpartObject after each board part, so the stored current part carries the new
    ''' colours when the method ends. Any exception is caught and reported, so a failure part way
    ''' leaves colours and collision records as far as they got.
    ''' </summary>
    Public Sub Dopicturebox1Paint2(ByVal e As System.Windows.Forms.PaintEventArgs, ByRef array As ArrayList, ByVal componentCursorFlag As Boolean, ByVal drawFlag As Boolean, ByVal FrmmainCopperPourFlag As Boolean, ByVal FrmmaincontainscopperPourFlagTop As Boolean)

        Dim currentPart As New partObjectClass ' Use as a reference to copy the currentpartObject as it may change during the collision detect
        Dim referencePart As New partObjectClass
        Dim part As partObjectClass
        Dim currentPad As New PadClass
        Dim pad As New PadClass
        Dim j, n, m, i As Integer
        ' portPointArray, collisionNode, NodeArray and currentNodeArray each hold indexes 0 to
        ' numberOfNodes. The loops below write NodeArray 0 to 3 and currentNodeArray 1 to 4, so
        ' numberOfNodes must be at least 4 for those writes to stay in range.
        Dim portPointArray(Frmmain.collision.numberOfNodes) As PointF
        Dim collisionNode(Frmmain.collision.numberOfNodes) As Frmmain.nodeData
        ' collisionFlag is passed to drawComponent and is True only during the copper-pour drawing
        ' pass. nodeCollisionFlag becomes True at the first detected touch and is not cleared
        ' again during the pass.
        Dim collisionFlag, nodeCollisionFlag As Boolean
        Dim subcircuitPart As partObjectClass
        Dim partArrayCount, padIndex, portNumber, padArrayCount, currentPadArrayCount, subcircuitCount, subcircuitPartCount As Integer
        Dim padNumber, currentPadNumber, subcircuitIndex, NumberOftSubCircuitIndex, PartArrayIndex, partNumberOftSubCircuitIndex As Integer
        ' gridSubCircuit keeps the board part being checked while part is moved on to each of its
        ' members.
        Dim gridSubCircuit As New partObjectClass
        Dim NodeArray(Frmmain.collision.numberOfNodes) As Integer
        Dim currentNodeArray(Frmmain.collision.numberOfNodes) As Integer
        ' src is the square around a node of the current part and dst the square around a node of
        ' the board part; collisionDetect compares the two.
        Dim src As RectangleF
        Dim dst As RectangleF

        Try

            ' referencePart gets default part values here; in the collision branch it is replaced
            ' by a clone of the prepared working copy.
            BoardOperations.InitPartDefaults(referencePart.part, ResourceStrings.GetString(21489))

            ' All the colour resets below act on this clone; Frmmain.currentpartObject is only
            ' replaced after a board part has been checked.
            currentPart = CType(Frmmain.currentpartObject.Clone, partObjectClass)

            ' For debugging only
            If Frmmain.debugFlag Then
                Debugger.Break()
            End If


            collisionFlag = False

            ' When connected nodes are to be shown, every part is drawn with collisionFlag False
            ' and no collision work is done, so the colours already stored on the parts are used
            ' unchanged.
            If Frmmain.showConnectedNodesFlag Then

                For Each obj As partObjectClass In array
                    drawComponent(e, obj, True, collisionFlag, drawFlag, False)
                Next
            Else

                ' Both squares have sides of Frmmain.connectingCrosses and only their positions
                ' change below; a setting of 10, for example, gives 10 by 10 squares.
                dst.Width = CSng(Frmmain.connectingCrosses)
                dst.Height = CSng(Frmmain.connectingCrosses)
                src.Width = CSng(Frmmain.connectingCrosses)
                src.Height = CSng(Frmmain.connectingCrosses)

                ' Set the node numners to inactive
                For j = 1 To Frmmain.collision.numberOfNodes
                    Frmmain.partNodeColour(j) = Frmmain.connectingCrossesInactive ' Inactive
                Next

                ' Set the node colours for the currrentnode inactive
                If Not FrmmainCopperPourFlag Then

                    ' With the copper pour flag set, the current part's colours are left
                    ' untouched. Otherwise each member of a subcircuit has its four node colours
                    ' reset and is written back into partArray at the same index.
                    If currentPart.part.partType = Frmmain.Subcircuitt Then
                        partArrayCount = currentPart.multipleDevice.partArray.Count - 1
                        For i = 0 To partArrayCount
                            subcircuitPart = CType(currentPart.multipleDevice.partArray.Item(i), partObjectClass)
                            subcircuitPart.part.nodeColour1 = Frmmain.connectingCrossesInactive
                            subcircuitPart.part.nodeColour2 = Frmmain.connectingCrossesInactive
                            subcircuitPart.part.nodeColour3 = Frmmain.connectingCrossesInactive
                            subcircuitPart.part.nodeColour4 = Frmmain.connectingCrossesInactive
                            currentPart.multipleDevice.partArray.Item(i) = subcircuitPart
                        Next
                    End If

                    currentPart.part.nodeColour1 = Frmmain.connectingCrossesInactive
                    currentPart.part.nodeColour2 = Frmmain.connectingCrossesInactive
                    currentPart.part.nodeColour3 = Frmmain.connectingCrossesInactive
                    currentPart.part.nodeColour4 = Frmmain.connectingCrossesInactive
                End If
                ' Every pad of a footprint current part is made inactive and has
                ' padCollisionDoneFlag cleared. The collision loop sets that flag the first time
                ' it handles a pad, so this reset is what lets each pad be handled again on the
                ' next paint.
                If PartPlacement.IsFootprintPart(currentPart.part) Then
                    padArrayCount = currentPart.multipleDevice.padArray.padArrayList.Count - 1
                    For j = 0 To padArrayCount
                        currentPad = CType(currentPart.multipleDevice.padArray.padArrayList.Item(j), PadClass)
                        currentPad.nodeColour = Frmmain.connectingCrossesInactive
                        currentPad.padCollisionDoneFlag = False
                        currentPart.multipleDevice.padArray.padArrayList.Item(j) = currentPad
                    Next

                End If

                ' The global record and the local collisionNode array are both cleared for indexes
                ' 0 to numberOfNodes, so no touch from an earlier paint survives into this one.
                Frmmain.collision.hasCollided = False ' Set the node collision interactive
                For m = 0 To Frmmain.collision.numberOfNodes
                    collisionNode(m).hasCollided = False
                    Frmmain.collision.node(m).hasCollided = False
                Next

                collisionFlag = True
                ' Only the listed part types are drawn in this pass; any other type is skipped by
                ' the Continue For. A subcircuit is drawn member by member rather than as one
                ' part.
                If FrmmaincontainscopperPourFlagTop Then
                    For Each obj As partObjectClass In array
                        If obj.part.partType = Frmmain.Microstriplinee Or
                           obj.part.partType = Frmmain.Junctionn Or
                           obj.part.partType = Frmmain.Microstripcoupledd Or
                           obj.part.partType = Frmmain.Radial_Stubb Or
                           obj.part.partType = Frmmain.Viass Or
                           obj.part.partType = Frmmain.Devicee Or
                           obj.part.partType = Frmmain.Antennaa Or
                           obj.part.partType = Frmmain.MutualInductorss Or
                           obj.part.partType = Frmmain.DiagonalMicrostriplinee Or
                           obj.part.partType = Frmmain.Subcircuitt Or
                           obj.part.partType = Frmmain.IdealTransformerr Or
                           obj.part.partType = Frmmain.Lumpedd Then
                        Else
                            Continue For
                        End If
                        If obj.part.partType = Frmmain.Subcircuitt Then
                            partArrayCount = obj.multipleDevice.partArray.Count - 1
                            For i = 0 To partArrayCount
                                subcircuitPart = CType(obj.multipleDevice.partArray.Item(i), partObjectClass)
                                drawComponent(e, subcircuitPart, True, collisionFlag, drawFlag, False)
                            Next
                        Else
                            drawComponent(e, obj, True, collisionFlag, drawFlag, False)
                        End If
                    Next
                End If

                'Reset all data
                collisionFlag = False
                ' Draw the inactive prt array
                ClearNodeColoursPart(currentPart)
                ' The reference copy is taken after the colours are cleared, so its members and
                ' pads start inactive. FillPartsRecursive is applied with True to this copy and
                ' with False to the stored current part after each check.
                referencePart = CType(currentPart.Clone, partObjectClass)
                BoardOperations.FillPartsRecursive(referencePart, True)
                ' Draw the inactive component
                ClearNodeColoursArray(array)

                ' Starting at -1 and being incremented at the top of each board part makes this
                ' equal to PartArrayIndex. It is stored as deviceNumber in footprint pad records.
                NumberOftSubCircuitIndex = -1
                ' subcircuitCount sets how many members of the reference copy are tested. A
                ' subcircuit saved as a device with 3 members gives 2, so three passes are made.
                ' Any other part, or an empty subcircuit after clamping, gives 0 and a single
                ' pass.
                If (currentPart.part.partType = Frmmain.Subcircuitt) And (currentPart.part.saveAsDeviceFlag) Then
                    subcircuitCount = referencePart.multipleDevice.partArray.Count - 1
                    If subcircuitCount < 0 Then
                        subcircuitCount = 0
                    End If
                Else
                    subcircuitCount = 0
                End If

                ' Cleared once for the whole pass rather than per board part.
                nodeCollisionFlag = False
                For PartArrayIndex = 0 To array.Count - 1

                    ' Component is in the component array, not the text array
                    part = CType(array.Item(PartArrayIndex), partObjectClass)

                    NumberOftSubCircuitIndex = NumberOftSubCircuitIndex + 1
                    Frmmain.deviceSubCircuitFlag = False

                    ' subcircuitPartCount is the last member index for a subcircuit, or 0 for any
                    ' other part so the member loop still runs once on the part itself. A
                    ' subcircuit with no members gives -1, so it is neither checked nor drawn.
                    If part.part.partType = Frmmain.Subcircuitt Then
                        subcircuitPartCount = part.multipleDevice.partArray.Count - 1
                        gridSubCircuit = part
                    Else
                        subcircuitPartCount = 0 ' When equal 0 then there is no subcircuit
                        gridSubCircuit = part
                    End If

                    ' Clear all the inactive colours before assigning the active ones
                    ClearNodeColoursPart(part)
                    ' Set the node numners to inactive
                    For n = 0 To Frmmain.collision.numberOfNodes
                        Frmmain.partNodeColour(n) = Frmmain.connectingCrossesInactive
                    Next

                    ' Loop though the number of devices in the subcircuit
                    ' For a non subcircuite loop one extra loop
                    For partNumberOftSubCircuitIndex = 0 To subcircuitPartCount
                        ' Set the node colours for the currrentnode inactive
                        If gridSubCircuit.part.partType = Frmmain.Subcircuitt Then
                            ' From here part refers to the member while gridSubCircuit keeps the
                            ' enclosing subcircuit. The member takes the subcircuit's selectedpart
                            ' value.
                            part = CType(gridSubCircuit.multipleDevice.partArray.Item(partNumberOftSubCircuitIndex), partObjectClass)
                            part.part.selectedpart = gridSubCircuit.part.selectedpart
                        End If

                        ' Check for any device subcircuits
                        If PartPlacement.IsFootprintPart(part.part) Then
                            ' deviceSubCircuitFlag is cleared for each board part and set here
                            ' whenever the part or one of its members is a footprint part.
                            padArrayCount = part.multipleDevice.padArray.padArrayList.Count - 1
                            Frmmain.deviceSubCircuitFlag = True ' Set to true as there is a subcircuit
                        Else
                            padArrayCount = 0
                            ' A part without pads gets a single pass, and
                            ' pad.offsetNodePositionFlag is forced True so its nodes are tested
                            ' below.
                            pad.offsetNodePositionFlag = True
                        End If

                        ' Set the array node
                        NodeArray(0) = part.part.node1
                        NodeArray(1) = part.part.node2
                        NodeArray(2) = part.part.node3
                        NodeArray(3) = part.part.node4
                        For padNumber = 0 To padArrayCount
                            ' Sets the node colours for the Microstrip coupled lines back to inactive
                            If PartPlacement.IsFootprintPart(part.part) Then
                                ' For a footprint, the pad's node goes in slot 0 and slots 1 to 3
                                ' become 1, so only the pad itself can match.
                                pad = CType(part.multipleDevice.padArray.padArrayList.Item(padNumber), PadClass)
                                pad.nodeColour = Frmmain.connectingCrossesInactive
                                NodeArray(0) = pad.node
                                ' A pad on the layer not being shown gets 1 and so is never
                                ' matched. With TopLayerFlag set, a layer 2 pad becomes 1 while a
                                ' layer 1 pad keeps its node. Without it, a layer 1 pad becomes 1
                                ' and any other pad keeps its node.
                                If Frmmain.TopLayerFlag Then ' Choose the displayed layer seting the top layer
                                    If pad.layerNumber = 1 Then
                                        NodeArray(0) = pad.node
                                    ElseIf pad.layerNumber = 2 Then
                                        NodeArray(0) = 1
                                    End If
                                Else ' Do the same for teh botom layer switched
                                    If pad.layerNumber = 1 Then
                                        NodeArray(0) = 1
                                    Else
                                        NodeArray(0) = pad.node
                                    End If
                                End If
                                NodeArray(1) = 1
                                NodeArray(2) = 1
                                NodeArray(3) = 1
                            End If

                            ' Transform Pad coordinates into Mouse coordinates
                            If pad.offsetNodePositionFlag Then

                                ' Loop though the number of devices (written to once when device is sub circuit)
                                For subcircuitIndex = 0 To subcircuitCount
                                    ' Check if it is a subcircuit
                                    If (referencePart.part.partType = Frmmain.Subcircuitt) And (referencePart.part.saveAsDeviceFlag) Then
                                        ' A subcircuit saved as a device is tested member by
                                        ' member using subcircuitIndex; any other subcircuit tests
                                        ' only the member at Frmmain.PasteCounter. For other
                                        ' parts, or an empty member list, currentPart stays as it
                                        ' was.
                                        If referencePart.multipleDevice.partArray.Count <> 0 Then
                                            ' Get the subcircuit array from the main circuit array
                                            currentPart = CType(referencePart.multipleDevice.partArray.Item(subcircuitIndex), partObjectClass)
                                        End If
                                    ElseIf referencePart.part.partType = Frmmain.Subcircuitt Then
                                        If referencePart.multipleDevice.partArray.Count <> 0 Then
                                            ' Get the subcircuit array from the main circuit array
                                            currentPart = CType(referencePart.multipleDevice.partArray.Item(Frmmain.PasteCounter), partObjectClass)
                                        End If
                                    End If

                                    ' Check for any device subcircuits
                                    If PartPlacement.IsFootprintPart(currentPart.part) Then
                                        ' currentPadArrayCount is the last pad index for a
                                        ' footprint current part. Otherwise it is 0, and
                                        ' currentPad.offsetNodePositionFlag is forced True so one
                                        ' pass is made over the part's own nodes.
                                        currentPadArrayCount = currentPart.multipleDevice.padArray.padArrayList.Count - 1
                                    Else
                                        currentPadArrayCount = 0
                                        currentPad.offsetNodePositionFlag = True
                                    End If

                                    ' Loop though the number of devices within a footprint if enabled
                                    For currentPadNumber = 0 To currentPadArrayCount

                                        ' padIndex is both the pad's position and the
                                        ' collisionNode slot used for pad touches, so a
                                        ' footprint's pad count must not exceed numberOfNodes + 1.
                                        padIndex = currentPadNumber

                                        ' Plot the current device
                                        ' Check for any device subcircuits
                                        If PartPlacement.IsFootprintPart(currentPart.part) Then

                                            ' currentPad is the list's pad object; its changes are
                                            ' written back into the list once its check is done.
                                            currentPad = CType(currentPart.multipleDevice.padArray.padArrayList.Item(currentPadNumber), PadClass)

                                            ' The port count is saved and forced to 1 so the loop
                                            ' over the current part's nodes runs once per pad. It
                                            ' is put back from portNumber after each pad is
                                            ' checked below.
                                            portNumber = currentPart.part.numberOfPorts
                                            currentPart.part.numberOfPorts = 1

                                        End If

                                        If currentPad.offsetNodePositionFlag Then

                                            ' Plot the device
                                            If PartPlacement.IsFootprintPart(part.part) Then
                                                ' Board coordinates are converted to mouse
                                                ' coordinates so they can be compared with the
                                                ' source squares, which are also built in mouse
                                                ' coordinates. A footprint board part fills only
                                                ' slot 0, from its pad's connection point; other
                                                ' parts fill all four slots.
                                                portPointArray(0).X = convertBoardToMouseX(pad.connectionPoint.X)
                                                portPointArray(0).Y = convertBoardToMouseY(pad.connectionPoint.Y)

                                            Else
                                                portPointArray(0).X = convertBoardToMouseX(part.part.nodePosition1.X)
                                                portPointArray(0).Y = convertBoardToMouseY(part.part.nodePosition1.Y)
                                                portPointArray(1).X = convertBoardToMouseX(part.part.nodePosition2.X)
                                                portPointArray(1).Y = convertBoardToMouseY(part.part.nodePosition2.Y)
                                                portPointArray(2).X = convertBoardToMouseX(part.part.nodePosition3.X)
                                                portPointArray(2).Y = convertBoardToMouseY(part.part.nodePosition3.Y)
                                                portPointArray(3).X = convertBoardToMouseX(part.part.nodePosition4.X)
                                                portPointArray(3).Y = convertBoardToMouseY(part.part.nodePosition4.Y)
                                            End If

                                            ' Check if the current node selected
                                            For j = 0 To part.part.numberOfPorts - 1

                                                ' Plot the target
                                                dst.X = CSng((portPointArray(j).X) - (Frmmain.connectingCrosses / 2))
                                                ' X is moved left and Y increased by half the cross
                                                ' size, the same offsets used for src, so two nodes
                                                ' at the same point give the same square. With
                                                ' connectingCrosses 10, a port at (100, 50) gives a
                                                ' square at (95, 55).
                                                dst.Y = CSng((portPointArray(j).Y) + (Frmmain.connectingCrosses / 2))

                                                ' Get the current array position
                                                If Frmmain.copyCut = Frmmain.CopyCutEnum.paste Then

                                                    ' Get the devuce position when not rotating and transform to mouse coordinates
                                                    _cursorNodePos(0, 0) = currentPart.part.nodePosition1.X
                                                    ' In paste mode _cursorNodePos is refilled for every
                                                    ' port with the current part's four node positions
                                                    ' in board coordinates. Otherwise it keeps its
                                                    ' earlier values, including any mouse coordinates
                                                    ' written by the pad branch below.
                                                    _cursorNodePos(0, 1) = currentPart.part.nodePosition1.Y
                                                    _cursorNodePos(1, 0) = currentPart.part.nodePosition2.X
                                                    _cursorNodePos(1, 1) = currentPart.part.nodePosition2.Y
                                                    _cursorNodePos(2, 0) = currentPart.part.nodePosition3.X
                                                    _cursorNodePos(2, 1) = currentPart.part.nodePosition3.Y
                                                    _cursorNodePos(3, 0) = currentPart.part.nodePosition4.X
                                                    _cursorNodePos(3, 1) = currentPart.part.nodePosition4.Y
                                                End If

                                                ' Indexes 1 to 4 match the port loop over i. As with
                                                ' NodeArray, only a value of 0 lets a touch be
                                                ' recorded.
                                                currentNodeArray(1) = currentPart.part.node1
                                                currentNodeArray(2) = currentPart.part.node2
                                                currentNodeArray(3) = currentPart.part.node3
                                                currentNodeArray(4) = currentPart.part.node4

                                                ' For a footprint current part numberOfPorts was
                                                ' forced to 1, so this loop runs once per pad with i
                                                ' equal to 1.
                                                For i = 1 To currentPart.part.numberOfPorts

                                                    ' Calculate trhe target array coord from the transparency layer array
                                                    If PartPlacement.IsFootprintPart(currentPart.part) Then ' Pad Device

                                                        ' The pad's connection point gives the source
                                                        ' square, and its mouse coordinates are stored in
                                                        ' _cursorNodePos so the zero test below applies to
                                                        ' the pad too.
                                                        src.X = CSng((convertBoardToMouseX(currentPad.connectionPoint.X) - (Frmmain.connectingCrosses / 2)))
                                                        src.Y = CSng((convertBoardToMouseY(currentPad.connectionPoint.Y) + (Frmmain.connectingCrosses / 2)))
                                                        _cursorNodePos(i - 1, 0) = src.X
                                                        _cursorNodePos(i - 1, 1) = src.Y
                                                    Else
                                                        src.X = CSng((convertBoardToMouseX(_cursorNodePos(i - 1, 0)) - (Frmmain.connectingCrosses / 2)))
                                                        src.Y = CSng((convertBoardToMouseY(_cursorNodePos(i - 1, 1)) + (Frmmain.connectingCrosses / 2)))
                                                    End If

                                                    ' Not applies to each comparison before And, so a
                                                    ' node is tested only when both stored coordinates
                                                    ' are non-zero; a node at 0 on either axis is
                                                    ' skipped.
                                                    If Not _cursorNodePos(i - 1, 0) = 0 And Not _cursorNodePos(i - 1, 1) = 0 Then

                                                        ' Collision Detect the current node with the input array node
                                                        If collisionDetect(dst, src) And NodeArray(j) = 0 And currentNodeArray(i) = 0 Then
                                                            ' If the part is not a deivce then set the colour
                                                            If Not PartPlacement.IsFootprintPart(part.part) Then
                                                                ' partNodeColour is indexed from 1, so port j of the
                                                                ' board part sets entry j + 1.
                                                                Frmmain.partNodeColour(j + 1) = Frmmain.connectingCrossesActive ' Active
                                                            End If
                                                            ' Set teh current node colour
                                                            If PartPlacement.IsFootprintPart(currentPart.part) Then ' Pad Device
                                                                If currentPad.offsetNodePositionFlag Then
                                                                    currentPad.nodeColour = Frmmain.connectingCrossesActive ' Active
                                                                End If
                                                            Else
                                                                ' These entries are copied onto nodeColour1 to
                                                                ' nodeColour4 of the stored current part once any
                                                                ' touch has been found.
                                                                Frmmain.currentNodeColour(i) = Frmmain.connectingCrossesActive ' Active
                                                            End If

                                                            ' Set the device nodes for a footprint device
                                                            If PartPlacement.IsFootprintPart(part.part) Then

                                                                If pad.offsetNodePositionFlag Then
                                                                    ' Only one pad device can be connected to the footprint
                                                                    pad.nodeColour = Frmmain.connectingCrossesActive ' Active
                                                                End If
                                                            End If

                                                            nodeCollisionFlag = True

                                                            ' The record for a touch is kept at the pad index
                                                            ' for a footprint current part, and at port number i
                                                            ' otherwise.
                                                            If PartPlacement.IsFootprintPart(currentPart.part) Then
                                                                collisionNode(padIndex).hasCollided = True
                                                            Else
                                                                collisionNode(i).hasCollided = True
                                                            End If

                                                            ' For a footprint board part the record carries the
                                                            ' board pad's numbers and the member's 1-based
                                                            ' position. Otherwise it carries the board port as
                                                            ' partNode and the member index.
                                                            If PartPlacement.IsFootprintPart(part.part) Then
                                                                collisionNode(i).partPadNodeNumber = padNumber
                                                                collisionNode(i).partNode = partNumberOftSubCircuitIndex + 1
                                                                collisionNode(i).partPortNumber = pad.portNumber
                                                                collisionNode(i).padNumber = pad.nodeNumber
                                                            Else
                                                                collisionNode(i).partNode = j + 1 ' Adds 1 as the origional nodecollision code used 1 to n, not 0 to n-1
                                                                collisionNode(i).subCircuitPartNumber = partNumberOftSubCircuitIndex ' Used force default subcircuit action
                                                            End If

                                                            collisionNode(i).partPortNumber = part.part.portNumber(j + 1)

                                                            collisionNode(i).currentPartPortNumber = currentPart.part.portNumber(CInt(i))

                                                            collisionNode(i).currentpartNode = i

                                                            ' For a subcircuit saved as a device the record
                                                            ' names the subcircuit and the member index;
                                                            ' otherwise it names the part itself.
                                                            If (gridSubCircuit.part.partType = Frmmain.Subcircuitt) And (gridSubCircuit.part.saveAsDeviceFlag) Then
                                                                collisionNode(i).partNumber = gridSubCircuit.part.partNumber
                                                                collisionNode(i).subCircuitPartNumber = partNumberOftSubCircuitIndex
                                                            Else

                                                                collisionNode(i).partNumber = part.part.partNumber

                                                            End If
                                                            collisionNode(i).currentPartNumber = padIndex

                                                            ' Check if it is a subcircuit
                                                            If (referencePart.part.partType = Frmmain.Subcircuitt) And (referencePart.part.saveAsDeviceFlag) Then

                                                                collisionNode(i).currentPartSubcircuitIndex = subcircuitIndex

                                                            Else ' Not part of the subcircuit so set to the last subcurcuit number
                                                                collisionNode(i).currentPartSubcircuitIndex = Frmmain.PasteCounter
                                                                collisionNode(i).currentPartNumber = currentPart.part.partNumber
                                                            End If
                                                            collisionNode(i).deviceFootPrintFlag = False

                                                            ' Set the collision nodes for the footprint devices
                                                            If PartPlacement.IsFootprintPart(currentPart.part) And currentPad.offsetNodePositionFlag Then
                                                                collisionNode(padIndex).currentPartPadNodeNumber = currentPadNumber
                                                                collisionNode(padIndex).deviceFootPrintFlag = True
                                                                collisionNode(padIndex).deviceNumber = NumberOftSubCircuitIndex
                                                                collisionNode(padIndex).currentPartPortNumber = currentPad.portNumber
                                                                collisionNode(padIndex).partNumber = part.part.partNumber
                                                                collisionNode(padIndex).hasCollided = True

                                                                collisionNode(padIndex).partNode = j + 1 ' Adds 1 as the origional nodecollision code used 1 to n, not 0 to n-1
                                                                collisionNode(padIndex).subCircuitPartNumber = partNumberOftSubCircuitIndex ' Used force default subcircuit action
                                                                collisionNode(padIndex).partPortNumber = part.part.portNumber(j + 1)
                                                                collisionNode(padIndex).currentPartPortNumber = currentPart.part.portNumber(currentPadNumber)
                                                                collisionNode(padIndex).currentpartNode = currentPadNumber
                                                                collisionNode(padIndex).currentPartSubcircuitIndex = Frmmain.PasteCounter
                                                                collisionNode(padIndex).currentPartNumber = currentPart.part.partNumber
                                                                collisionNode(padIndex).deviceFootPrintFlag = False
                                                                collisionNode(padIndex).hasCollided = True

                                                            End If

                                                        End If
                                                    End If
                                                Next
                                            Next

                                            ' This is set by the last pad and assigns to the footprint
                                            If PartPlacement.IsFootprintPart(currentPart.part) And currentPad.padCollisionDoneFlag = False Then
                                                ' The flag travels with the pad when it is written
                                                ' back, so a later board part reaching the same pad
                                                ' in this paint skips this block. Only that first
                                                ' pass copies the pad's record into
                                                ' Frmmain.collision.node.
                                                currentPad.padCollisionDoneFlag = True
                                                ' Write the chnaged array back to the source array
                                                currentPart.multipleDevice.padArray.padArrayList.Item(currentPadNumber) = currentPad
                                                currentPart.part.numberOfPorts = portNumber
                                                Frmmain.collision.node(padIndex) = collisionNode(padIndex)
                                            End If

                                        End If
                                        If PartPlacement.IsFootprintPart(currentPart.part) Then
                                            ' numberOfPorts is restored on every footprint pass,
                                            ' including those that skipped the block above, so the
                                            ' forced value of 1 never outlasts a pad.
                                            currentPart.part.numberOfPorts = portNumber
                                        End If
                                    Next

                                    ' For a part without pads, the whole local collisionNode array
                                    ' is copied after each member, including entries set by
                                    ' earlier board parts, since collisionNode is only cleared
                                    ' before the loop.
                                    If PartPlacement.IsFootprintPart(currentPart.part) = False Then
                                        For j = 0 To Frmmain.collision.numberOfNodes
                                            Frmmain.collision.node(j) = collisionNode(j)

                                        Next

                                    End If

                                    ' Because nodeCollisionFlag is never cleared during the pass,
                                    ' hasCollided stays True for every board part after the first
                                    ' touch.
                                    If nodeCollisionFlag Then
                                        Frmmain.collision.hasCollided = True
                                    Else
                                        Frmmain.collision.hasCollided = False
                                    End If

                                    ' Draw the current component
                                    Frmmain.currentpartObject = currentPart
                                    ' The working copy becomes the stored current part before its
                                    ' colours are set and the board part is drawn.
                                    BoardOperations.FillPartsRecursive(Frmmain.currentpartObject, False)

                                    ' Draw the collision nodecolours
                                    If nodeCollisionFlag Then
                                        ' Active colours are copied from currentNodeColour only
                                        ' when a touch has been found; otherwise the inactive
                                        ' colours set earlier remain.
                                        Frmmain.currentpartObject.part.nodeColour1 = Frmmain.currentNodeColour(1)
                                        Frmmain.currentpartObject.part.nodeColour2 = Frmmain.currentNodeColour(2)
                                        Frmmain.currentpartObject.part.nodeColour3 = Frmmain.currentNodeColour(3)
                                        Frmmain.currentpartObject.part.nodeColour4 = Frmmain.currentNodeColour(4)
                                    End If

                                    If Not PartPlacement.IsFootprintPart(part.part) Then
                                        ' Is compares references, so a board node takes the
                                        ' computed partNodeColour entry only while it still holds
                                        ' the very inactive object assigned by
                                        ' ClearNodeColoursPart. A colour that already refers to
                                        ' another object is kept.
                                        If part.part.nodeColour1 Is Frmmain.connectingCrossesInactive Then
                                            part.part.nodeColour1 = Frmmain.partNodeColour(1)
                                        End If
                                        If part.part.nodeColour2 Is Frmmain.connectingCrossesInactive Then
                                            part.part.nodeColour2 = Frmmain.partNodeColour(2)
                                        End If
                                        If part.part.nodeColour3 Is Frmmain.connectingCrossesInactive Then
                                            part.part.nodeColour3 = Frmmain.partNodeColour(3)
                                        End If
                                        If part.part.nodeColour4 Is Frmmain.connectingCrossesInactive Then
                                            part.part.nodeColour4 = Frmmain.partNodeColour(4)
                                        End If
                                    End If

                                    ' Draw all the other components
                                    drawComponent(e, part, True, collisionFlag, drawFlag, False)

                                    ' The tested member is written back into the reference copy at
                                    ' the index it was read from, so its pad and colour changes
                                    ' carry over to later board parts.
                                    If (referencePart.part.partType = Frmmain.Subcircuitt) And (referencePart.part.saveAsDeviceFlag) Then
                                        ' Check if it is a subcircuit
                                        If referencePart.multipleDevice.partArray.Count <> 0 Then
                                            ' Set the subcircuit array back to the main circuit array
                                            referencePart.multipleDevice.partArray.Item(subcircuitIndex) = currentPart

                                        End If
                                    ElseIf referencePart.part.partType = Frmmain.Subcircuitt Then
                                        ' Check if it is a subcircuit
                                        If referencePart.multipleDevice.partArray.Count <> 0 Then
                                            ' Set the subcircuit array back to the main circuit array
                                            referencePart.multipleDevice.partArray.Item(Frmmain.PasteCounter) = currentPart
                                        End If
                                    End If
                                Next
                            End If

                            ' The board pad, with any colour set above, is written back into the
                            ' board part's pad list after all current-part passes for it.
                            If PartPlacement.IsFootprintPart(part.part) Then
                                part.multipleDevice.padArray.padArrayList.Item(padNumber) = pad
                            End If

                        Next
                    Next

                    ' For a subcircuit the stored current part becomes the whole reference copy,
                    ' keeping the members written back above; otherwise it becomes the working
                    ' clone.
                    If referencePart.part.partType = Frmmain.Subcircuitt Then
                        Frmmain.currentpartObject = referencePart
                    Else

                        Frmmain.currentpartObject = currentPart  ' Reset to the original part in case it has changed

                    End If

                Next

            End If ' if showconnected nodes flag

        Catch ex As Exception
            ' The error is reported with a resource string and the exception and is not rethrown.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(76948), ex)
        End Try

    End Sub

    ''' <summary>
    ''' Resets every part in the list to inactive node and pad colours. Each entry is written back
    ''' because ClearNodeColoursPart may hand back a different reference from the one it was given.
    ''' </summary>
    Public Sub ClearNodeColoursArray(ByRef array As ArrayList)
        Dim componentCount As Integer
        Dim part As partObjectClass
        ' Clear all the inactive colours before assigning the active ones
        For componentCount = 0 To array.Count - 1

            ' Component is in the component array, not the text array
            part = CType(array.Item(componentCount), partObjectClass)
            ClearNodeColoursPart(part)
            array.Item(componentCount) = part

        Next

    End Sub

    ''' <summary>
    ''' Sets the four node colours to Frmmain.connectingCrossesInactive, along with the pad colours
    ''' of Devicee or Antennaa parts that have footPrintFlag set. A subcircuit is handled member by
    ''' member, each member is written back, and its own node colours are left as they were. Any
    ''' other part gets one pass. A subcircuit with no members is returned unchanged.
    ''' </summary>
    Sub ClearNodeColoursPart(ByRef part As partObjectClass)

        Dim partArrayCounter, padArrayCount As Integer
        ' gridSubCircuit stays a newly built object unless part is a subcircuit; for any other
        ' part it is replaced by p at the end of the single pass.
        Dim gridSubCircuit As New partObjectClass()
        Dim p As New partObjectClass()
        Dim pad As PadClass
        Dim subcircuitPartNumber, padNumber As Integer

        p = part

        If p.part.partType = Frmmain.Subcircuitt Then
            partArrayCounter = part.multipleDevice.partArray.Count - 1
            gridSubCircuit = part
        Else
            partArrayCounter = 0
        End If

        ' Loop though the number of subcircuits in the part. 
        ' If there are no subcirciuts in the part an extra loop is done to clear the non subccircuit component
        For subcircuitPartNumber = 0 To partArrayCounter
            If gridSubCircuit.part.partType = Frmmain.Subcircuitt Then
                p = CType(gridSubCircuit.multipleDevice.partArray.Item(subcircuitPartNumber), partObjectClass)
            End If
            ' Set the pads to inactive
            If (p.part.partType = Frmmain.Devicee Or p.part.partType = Frmmain.Antennaa) And p.part.footPrintFlag Then
                padArrayCount = p.multipleDevice.padArray.padArrayList.Count - 1
            Else
                padArrayCount = 0
            End If
            If (p.part.partType = Frmmain.Devicee Or p.part.partType = Frmmain.Antennaa) And p.part.footPrintFlag Then
                ' Loop though the pads and get 
                For padNumber = 0 To padArrayCount
                    pad = CType(p.multipleDevice.padArray.padArrayList.Item(padNumber), PadClass)
                    pad.nodeColour = Frmmain.connectingCrossesInactive
                    p.multipleDevice.padArray.padArrayList.Item(padNumber) = pad
                Next
            End If
            If gridSubCircuit.part.partType = Frmmain.Subcircuitt Then
                p.part.nodeColour1 = Frmmain.connectingCrossesInactive
                p.part.nodeColour2 = Frmmain.connectingCrossesInactive
                p.part.nodeColour3 = Frmmain.connectingCrossesInactive
                p.part.nodeColour4 = Frmmain.connectingCrossesInactive
                ' The member is stored back by index so the subcircuit's list holds the reset
                ' member.
                gridSubCircuit.multipleDevice.partArray.Item(subcircuitPartNumber) = p
            Else
                p.part.nodeColour1 = Frmmain.connectingCrossesInactive
                p.part.nodeColour2 = Frmmain.connectingCrossesInactive
                p.part.nodeColour3 = Frmmain.connectingCrossesInactive
                p.part.nodeColour4 = Frmmain.connectingCrossesInactive
                gridSubCircuit = p
            End If

        Next

        ' The caller's reference becomes the subcircuit for a subcircuit, or p for any other part,
        ' which is the same object that was passed in.
        part = gridSubCircuit

    End Sub

    ''' <summary>
    ''' Marks the nodes of a part's members active from the collision records in nodesCollision
    ''' entries 1 to 4, so the array must reach index 4. partFlag chooses the recorded node:
    ''' currentpartNode when True, partNode when False. Members are written back only when part is a
    ''' subcircuit.
    ''' </summary>
    Sub DrawSubcircuit(ByRef part As partObjectClass, ByRef nodesCollision() As Frmmain.nodeData, ByRef partFlag As Boolean)
        Dim NumberOfSubCircuitsInt, padNumber, nodeNumber As Integer
        Dim padArrayCount As Integer
        Dim packageSubcircuit As New partObjectClass
        Dim currentNodeInt As Integer
        Dim currentPad As PadClass

        For NumberOfSubCircuitsInt = 0 To part.multipleDevice.partArray.Count - 1
            ' Check if the component is a subcircuit, if so then get the individual array
            If part.part.partType = Frmmain.Subcircuitt Then
                packageSubcircuit = CType(part.multipleDevice.partArray.Item(NumberOfSubCircuitsInt), partObjectClass)
            End If

            ' Only a device or anntena can have a footprint
            If (packageSubcircuit.part.partType = Frmmain.Devicee Or packageSubcircuit.part.partType = Frmmain.Antennaa) And packageSubcircuit.part.footPrintFlag Then
                padArrayCount = packageSubcircuit.multipleDevice.padArray.padArrayList.Count - 1
            Else
                padArrayCount = 0
            End If
        Next

        ' Loop though the number of devices in the subcircuit
        ' For a non subcircuite loop one extra loop
        For NumberOfSubCircuitsInt = 0 To part.multipleDevice.partArray.Count - 1
            ' Check if the component is a subcircuit, if so then get the individual array
            If part.part.partType = Frmmain.Subcircuitt Then
                packageSubcircuit = CType(part.multipleDevice.partArray.Item(NumberOfSubCircuitsInt), partObjectClass)
            End If

            ' Only a device or anntena can have a footprint
            If (packageSubcircuit.part.partType = Frmmain.Devicee Or packageSubcircuit.part.partType = Frmmain.Antennaa) And packageSubcircuit.part.footPrintFlag Then
                ' padArrayCount is the last pad index for Devicee or Antennaa members with
                ' footPrintFlag set, and 0 otherwise, so a member without pads gets one pass over
                ' the four records.
                padArrayCount = packageSubcircuit.multipleDevice.padArray.padArrayList.Count - 1
            Else
                padArrayCount = 0
            End If

            ' Loop though the number of devices within a footprint if enabled
            For padNumber = 0 To padArrayCount


                ' Loop though all the nodes and see if they are selected
                For nodeNumber = 1 To 4

                    ' Every record with hasCollided set is applied. For a footprint member, the
                    ' pad whose nodeNumber equals the recorded node becomes active. For other
                    ' members the recorded node picks the colour: partNode 3 with partFlag False
                    ' sets nodeColour3, and values outside 1 to 4 change nothing.
                    If nodesCollision(nodeNumber).hasCollided Then
                        If nodesCollision(nodeNumber).hasCollided Then
                            If partFlag Then
                                ' Selects teh actual selected node when the component is rotated and not aligned to 90degrees
                                currentNodeInt = nodesCollision(nodeNumber).currentpartNode
                            Else
                                ' Selects teh actual selected node when the component is aligned to 90degrees
                                currentNodeInt = nodesCollision(nodeNumber).partNode
                            End If

                            ' Check if the component has a footprint
                            If (packageSubcircuit.part.partType = Frmmain.Devicee Or packageSubcircuit.part.partType = Frmmain.Antennaa) And packageSubcircuit.part.footPrintFlag Then
                                currentPad = CType(packageSubcircuit.multipleDevice.padArray.padArrayList.Item(padNumber), PadClass)
                                If currentPad.nodeNumber = currentNodeInt Then
                                    currentPad.nodeColour = Frmmain.connectingCrossesActive ' Active
                                End If
                                ' The pad is written back whether or not it matched the recorded
                                ' node.
                                packageSubcircuit.multipleDevice.padArray.padArrayList.Item(padNumber) = currentPad
                            Else
                                Select Case currentNodeInt
                                    Case 1
                                        packageSubcircuit.part.nodeColour1 = Frmmain.connectingCrossesActive ' Active
                                    Case 2
                                        packageSubcircuit.part.nodeColour2 = Frmmain.connectingCrossesActive ' Active
                                    Case 3
                                        packageSubcircuit.part.nodeColour3 = Frmmain.connectingCrossesActive ' Active
                                    Case 4
                                        packageSubcircuit.part.nodeColour4 = Frmmain.connectingCrossesActive ' Active
                                End Select
                            End If
                        End If
                    End If
                Next
            Next
            ' If it is a subcircuit then write teh values back to the main array
            If part.part.partType = Frmmain.Subcircuitt Then
                ' The member, with its updated colours or pads, replaces the entry it was read
                ' from.
                part.multipleDevice.partArray.Item(NumberOfSubCircuitsInt) = packageSubcircuit
            End If
        Next

    End Sub

End Class
End Namespace
