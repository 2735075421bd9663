' Places a part next to a part already on the board and joins their nodes. Non-footprint parts are
' handed to PlacePartAtNode. Footprint parts are placed according to two values: which node of the
' new part is connecting (nodeInfo.currentpartNode) and which node of the target it meets
' (nodeInfo.partNode). When both parts have the same orientation, the footprint's pad padIndex is
' aligned straight onto the target node. When orientations differ, a junction is sized and created
' between the parts, and the footprint is then aligned onto one of that junction's nodes. Option
' Compare Text makes any string comparison in this file case-insensitive.
Option Compare Text

Imports Selrorio

Namespace PartLayout
Partial Module PartPlacement

    ''' <summary>
    ''' Updates newPart's position in place and, on the mixed-orientation paths, builds the junction
    ''' object passed in. newNode and targetNode are only read on the same-orientation paths. The
    ''' mixed-orientation paths pass fixed node numbers instead. padIndex chooses the pad that
    ''' AlignPadsToPointWithBounds lines up and is not reassigned here.
    ''' </summary>
    Public Sub PlacePartOnBoard(ByRef newPart As partObjectClass, ByRef targetPart As partClass, ByRef junction As partObjectClass, ByRef nodeInfo As Frmmain.nodeData, ByVal newNode As Integer, ByVal targetNode As Integer, ByRef padIndex As Integer)
        'External Part
        If newPart.part.footPrintFlag = False Then
            ' Non-footprint parts take this path. padIndex is not passed along, and none of the
            ' footprint logic below runs for them.
            PlacePartAtNode(newPart, targetPart, junction, nodeInfo, newNode, targetNode)

        Else
            ' newPosition receives each result of AlignPadsToPointWithBounds. nodePosition starts
            ' as the default PointF (0,0) and keeps that value if nodeInfo.partNode is not 1 to 4,
            ' so the pad would then be aligned to the board origin.
            Dim newPosition As PointF
            Dim nodePosition As PointF

            ' The outer case decides which junction node the footprint is finally aligned to on
            ' the mixed-orientation paths: case 1 uses nodePosition2, case 2 uses nodePosition1,
            ' case 3 uses nodePosition4 and case 4 uses nodePosition3. There is no Case Else, so
            ' any other value places nothing, sets no flags and builds no junction.
            Select Case nodeInfo.currentpartNode
                Case 1 'Radial Stubb
                    ' Equal orientation flags mean the parts can touch directly. No junction is
                    ' needed, and the requested node numbers are used as given.
                    If newPart.part.orientationVertical = targetPart.orientationVertical Then
                        ' Chooses the target node that the pad will sit on. This four-way lookup
                        ' is repeated in each outer case. For a partNode outside 1 to 4 it falls
                        ' back to the (0,0) default.
                        Select Case nodeInfo.partNode
                            Case 1 : nodePosition = targetPart.nodePosition1
                            Case 2 : nodePosition = targetPart.nodePosition2
                            Case 3 : nodePosition = targetPart.nodePosition3
                            Case 4 : nodePosition = targetPart.nodePosition4
                        End Select
                        ' Vertical and horizontal targets run the same sequence here: align, store
                        ' the position, set copper-pour flags, assign node numbers.
                        If targetPart.orientationVertical = True Then
                            'find part new position
                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, nodePosition)
                            ' The point returned for pad padIndex and the chosen node becomes the
                            ' part's origin. Both coordinates must be written before the node
                            ' calls below, in case they read the part's position.
                            newPart.part.positionX = newPosition.X
                            newPart.part.positionY = newPosition.Y
                            'connect the two nodes
                            SetCopperPourNodeFlags(newPart.part, targetPart, newNode, targetNode)
                            ' Argument order matters. SetCopperPourNodeFlags above received
                            ' (newNode, targetNode), but AssignNodeNumbers receives targetNode
                            ' first and newNode second. Only the same-orientation paths call
                            ' AssignNodeNumbers; the mixed paths link the parts through
                            ' CreateJunction instead.
                            AssignNodeNumbers(newPart.part, targetPart, targetNode, newNode, False)
                        Else
                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, nodePosition)
                            newPart.part.positionX = newPosition.X
                            newPart.part.positionY = newPosition.Y
                            'connect the two nodes
                            SetCopperPourNodeFlags(newPart.part, targetPart, newNode, targetNode)
                            ' Same link as the vertical branch: flags with the caller's node
                            ' numbers, then node numbers with targetNode first.
                            AssignNodeNumbers(newPart.part, targetPart, targetNode, newNode, False)
                        End If

                    Else
                        ' Each mixed-orientation branch follows the same sequence. It sets a
                        ' provisional position, sets flags with fixed node numbers, calls
                        ' InitializeJunction and then CreateJunction, and finally overwrites the
                        ' position by aligning pad padIndex onto junction nodePosition2. A
                        ' partNode outside 1 to 4 leaves the part unmoved and builds no junction.
                        Select Case nodeInfo.partNode
                            Case 1 'Radial Stubb
                                ' A target of type Frmmain.Radial_Stubb is further split by its
                                ' rotation. Only rotations 3 and 7 are handled here, so any other
                                ' rotation leaves newPart where it was and creates no junction.
                                If targetPart.partType = Frmmain.Radial_Stubb Then
                                    Select Case targetPart.rotation
                                        Case 3 'node 3
                                            ' Offsets are added in screen units. Each board value
                                            ' is converted with convertBoardToMouse, the offset
                                            ' dimension × partScale / 10 / xScale is added, and
                                            ' the result is converted back. Example: target width
                                            ' 8, partScale 5, xScale 1 gives 8/2 = 4, ×5 = 20, /10
                                            ' = 2, so Y moves 2 screen units while X gets no
                                            ' offset.
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                            ' Fixed node numbers 1 and 1 are used no matter what
                                            ' newNode and targetNode hold.
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 1, 1)
                                            'size junction
                                            Dim junctionName As String
                                            ' InitializeJunction sizes the junction from newPart's
                                            ' length and the target's width and places it at the
                                            ' provisional position set just above. That is why
                                            ' those provisional coordinates matter even though
                                            ' they are overwritten later. The name it returns is
                                            ' needed by CreateJunction, so this call must come
                                            ' first.
                                            junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, newPart.part.positionY)
                                            ' The four integers after targetPart are node numbers
                                            ' passed through unchanged. The rotation-7 branch
                                            ' differs only in its second value (3 instead of 4).
                                            ' cursorNodePosition and nodeInfo are handed on as
                                            ' they stand.
                                            CreateJunction(junction, junctionName, newPart, targetPart, 1, 4, 1, 2, Frmmain.cursorNodePosition, nodeInfo)
                                            ' Runs after CreateJunction, so it reads junction
                                            ' nodePosition2 as it stands after the junction is
                                            ' built. The result replaces the provisional
                                            ' coordinates.
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition2)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                        Case 7 'node 1
                                            ' Rotation 7 also shifts X right by newPart's length
                                            ' in screen units. Example: length 30, partScale 10,
                                            ' xScale 2 gives 30×10/10/2 = 15 screen units.
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 1, 1)
                                            Dim junctionName As String
                                            junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, newPart.part.positionY)
                                            CreateJunction(junction, junctionName, newPart, targetPart, 1, 3, 1, 2, Frmmain.cursorNodePosition, nodeInfo)
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition2)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                    End Select
                                Else
                                    ' For any other target type, X moves left by the target's
                                    ' length plus the new part's width, and Y only makes the round
                                    ' trip through the two conversions. Example: length 40 + width
                                    ' 10 with partScale 10 and xScale 1 gives 50 screen units
                                    ' left.
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length + newPart.part.width) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 1, 1)
                                    'size junction
                                    Dim junctionName As String
                                    ' The junction X is computed on its own, using the target's
                                    ' length only (not the new part's width), and its Y is the
                                    ' target's raw positionY rather than the provisional Y.
                                    junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                                    CreateJunction(junction, junctionName, newPart, targetPart, 1, 4, 1, 2, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition2)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                End If
                            Case 2 'Radial Stubb
                                ' Target node 2: X moves right by newPart's length and Y moves
                                ' down by the full target width, not half of it.
                                newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (targetPart.width) * Frmmain.partScale / 10 / Frmmain.xScale)
                                ' The target side of the flags is 4 here, where the node-1
                                ' branches used 1.
                                SetCopperPourNodeFlags(newPart.part, targetPart, 1, 4)
                                'size junction
                                Dim junctionName As String
                                ' The junction takes the provisional X but the target's own Y.
                                junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, targetPart.positionY)
                                CreateJunction(junction, junctionName, newPart, targetPart, 4, 3, 1, 2, Frmmain.cursorNodePosition, nodeInfo)
                                newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition2)
                                newPart.part.positionX = newPosition.X
                                newPart.part.positionY = newPosition.Y
                            Case 3 'Microstrip
                                ' For a Frmmain.Microstripcoupledd target, the upward Y offset
                                ' includes the separation. Example: width 6 + separation 4 with
                                ' partScale 10 and xScale 1 gives 10 screen units up. X moves left
                                ' by the target's length.
                                If targetPart.partType = Frmmain.Microstripcoupledd Then
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 1, 3)
                                    'size junction
                                    Dim junctionName As String
                                    ' Sized from newPart's length and the target's width at the
                                    ' provisional point computed above.
                                    junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, newPart.part.positionY)
                                    CreateJunction(junction, junctionName, newPart, targetPart, 3, 2, 1, 4, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition2)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                Else
                                    ' Uncoupled target: X moves left by the target's width (not
                                    ' its length), and Y is unchanged apart from the round trip.
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale))
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 1, 3)
                                    'size junction
                                    Dim junctionName As String
                                    junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, newPart.part.positionY)
                                    ' Node numbers 3, 2, 1, 4 match the coupled branch, so both
                                    ' target kinds are joined through the same junction nodes.
                                    CreateJunction(junction, junctionName, newPart, targetPart, 3, 2, 1, 4, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition2)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                End If
                            Case 4 'Microstrip
                                If targetPart.partType = Frmmain.Microstripcoupledd Then
                                    ' Coupled target at node 4: X moves right by newPart's length,
                                    ' and Y moves up by width plus separation as in the node-3
                                    ' branch.
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 1, 4)
                                    'size junction
                                    Dim junctionName As String
                                    junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, newPart.part.positionY)
                                    ' Node numbers 4, 3, 1, 2 go with flags (1, 4). The final pad
                                    ' alignment still uses junction nodePosition2.
                                    CreateJunction(junction, junctionName, newPart, targetPart, 4, 3, 1, 2, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition2)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                Else
                                    ' Uncoupled target at node 4: X moves right by newPart's
                                    ' length, and Y only makes the round trip.
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 1, 4)
                                    'size junction
                                    Dim junctionName As String
                                    ' This call passes the target's length, not its width, as the
                                    ' second size.
                                    junctionName = InitializeJunction(junction, newPart.part.length, targetPart.length, newPart.part.positionX, newPart.part.positionY)

                                    CreateJunction(junction, junctionName, newPart, targetPart, 4, 3, 1, 2, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition2)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                End If
                        End Select
                    End If

                ' Outer case 2 mirrors case 1. The new part connects through node 2, the fixed
                ' flags start with 2, and every mixed-orientation branch ends by aligning onto
                ' junction nodePosition1.
                Case 2
                    If newPart.part.orientationVertical = targetPart.orientationVertical Then
                        Select Case nodeInfo.partNode
                            Case 1 : nodePosition = targetPart.nodePosition1
                            Case 2 : nodePosition = targetPart.nodePosition2
                            Case 3 : nodePosition = targetPart.nodePosition3
                            Case 4 : nodePosition = targetPart.nodePosition4
                        End Select
                        ' Both orientation branches again carry out the same align-then-link
                        ' steps.
                        If targetPart.orientationVertical = True Then
                            'find part new position
                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, nodePosition)
                            newPart.part.positionX = newPosition.X
                            newPart.part.positionY = newPosition.Y
                            'connect the two nodes
                            SetCopperPourNodeFlags(newPart.part, targetPart, newNode, targetNode)
                            ' As in case 1, targetNode comes before newNode in this call.
                            AssignNodeNumbers(newPart.part, targetPart, targetNode, newNode, False)
                        Else
                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, nodePosition)
                            newPart.part.positionX = newPosition.X
                            newPart.part.positionY = newPosition.Y
                            'connect the two nodes
                            SetCopperPourNodeFlags(newPart.part, targetPart, newNode, targetNode)
                            AssignNodeNumbers(newPart.part, targetPart, targetNode, newNode, False)
                        End If

                    Else
                        ' partNode picks the target node and the geometry. Values outside 1 to 4
                        ' leave the part and junction untouched.
                        Select Case nodeInfo.partNode
                            Case 1 'Radial Stubb
                                ' Handles rotations 3 and 7 only. Any other rotation of a
                                ' Frmmain.Radial_Stubb target places nothing.
                                If targetPart.partType = Frmmain.Radial_Stubb Then
                                    Select Case targetPart.rotation
                                        Case 3 'node 2 connected to node 3 in radialstubb
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                            ' Same provisional point as case 1 rotation 3: target
                                            ' X, with Y lowered by half the target width in screen
                                            ' units.
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 2, 1)
                                            '1st connect junction to targetPart
                                            junction.part.nodePosition1 = targetPart.nodePosition1
                                            'size junction
                                            Dim junctionName As String
                                            ' Junction node 1 has just been set to the target's
                                            ' node 1, before sizing and creation, so both calls
                                            ' see that value.
                                            junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, newPart.part.positionY)
                                            ' Node numbers 1, 4, 2, 1. The last pair is the
                                            ' reverse of case 1's (1, 2), matching the final
                                            ' alignment to nodePosition1.
                                            CreateJunction(junction, junctionName, newPart, targetPart, 1, 4, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition1)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                        Case 7 'node 2
                                            ' Rotation 7 adds newPart's length to X, the same
                                            ' shift as case 1 rotation 7.
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 2, 1)
                                            '1st connect junction to targetPart
                                            junction.part.nodePosition1 = targetPart.nodePosition1
                                            'size junction
                                            Dim junctionName As String
                                            junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, newPart.part.positionY)
                                            ' Differs from the rotation-3 call only in the second
                                            ' node number, 3.
                                            CreateJunction(junction, junctionName, newPart, targetPart, 1, 3, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                            ' Aligns to junction nodePosition1, which was preset
                                            ' from the target's node 1 before CreateJunction.
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition1)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                    End Select
                                Else
                                    Select Case nodeInfo.currentpartNode
                                        Case 1
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale))
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 2, 1)
                                            '1st connect junction to targetPart
                                            junction.part.nodePosition1 = targetPart.nodePosition1
                                            'size junction
                                            Dim junctionName As String
                                            junctionName = InitializeJunction(junction, newPart.part.width, targetPart.width, My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                                            CreateJunction(junction, junctionName, newPart, targetPart, 1, 4, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition1)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                        Case 2
                                            ' X moves left by the target's length and Y moves up
                                            ' by the target's width, both in screen units.
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale))
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 2, 1)
                                            '1st connect junction to targetPart
                                            junction.part.nodePosition1 = targetPart.nodePosition1
                                            'size junction
                                            Dim junctionName As String
                                            ' The junction X is the target X minus the target
                                            ' length, worked out through the screen conversion
                                            ' again. The junction Y is the target's raw positionY.
                                            junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                                            CreateJunction(junction, junctionName, newPart, targetPart, 1, 4, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition1)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                    End Select
                                End If
                            Case 2 'Radial Stubb
                                ' Target node 2: X moves right by newPart's length, but Y moves up
                                ' by the target width, where case 1 moved it down.
                                newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width) * Frmmain.partScale / 10 / Frmmain.xScale)
                                ' Fixed flags (2, 2): new-part node 2 to target node 2.
                                SetCopperPourNodeFlags(newPart.part, targetPart, 2, 2)
                                'size junction
                                Dim junctionName As String
                                ' The junction X repeats the provisional X calculation, and its Y
                                ' is the target's positionY.
                                junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                                CreateJunction(junction, junctionName, newPart, targetPart, 2, 3, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition1)
                                newPart.part.positionX = newPosition.X
                                newPart.part.positionY = newPosition.Y
                            Case 3 'Microstrip
                                If targetPart.partType = Frmmain.Microstripcoupledd Then
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                    ' The coupled target's Y offset covers two widths plus the
                                    ' separation. Example: width 6, separation 4 gives 16; with
                                    ' partScale 10 and xScale 2 that is 16×10/10/2 = 8 screen
                                    ' units up.
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 2, 3)
                                    'size junction
                                    Dim junctionName As String
                                    ' The junction Y adds target width × partScale directly in
                                    ' board units, with no /10 or screen-scale division. Example:
                                    ' width 6, partScale 10 gives provisional Y + 60.
                                    junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, newPart.part.positionY + targetPart.width * Frmmain.partScale)
                                    CreateJunction(junction, junctionName, newPart, targetPart, 3, 4, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition1)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                Else
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale))
                                    ' Uncoupled target: X moves left by the target's width and Y
                                    ' moves up by the target's length.
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 2, 3)
                                    'size junction
                                    Dim junctionName As String
                                    ' The target's length is used both as the second size and as
                                    ' the board-unit Y offset (length × partScale).
                                    junctionName = InitializeJunction(junction, newPart.part.length, targetPart.length, newPart.part.positionX, newPart.part.positionY + targetPart.length * Frmmain.partScale)

                                    CreateJunction(junction, junctionName, newPart, targetPart, 3, 4, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition1)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                End If
                            Case 4 'Microstrip
                                If targetPart.partType = Frmmain.Microstripcoupledd Then
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                    ' Same two-widths-plus-separation rise as the node-3 coupled
                                    ' branch, but X moves right by newPart's length.
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 2, 4)
                                    'size junction
                                    Dim junctionName As String
                                    junctionName = InitializeJunction(junction, newPart.part.length, targetPart.width, newPart.part.positionX, newPart.part.positionY + targetPart.width * Frmmain.partScale)
                                    ' Node numbers 4, 3, 2, 1 go with flags (2, 4). The alignment
                                    ' still targets junction nodePosition1.
                                    CreateJunction(junction, junctionName, newPart, targetPart, 4, 3, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition1)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                Else
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                    ' Uncoupled node 4: X moves right by newPart's length and Y
                                    ' moves up by the target's length.
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 2, 4)
                                    'size junction
                                    Dim junctionName As String
                                    ' Like the node-3 uncoupled branch, the target's length gives
                                    ' both the size and the board-unit Y offset.
                                    junctionName = InitializeJunction(junction, newPart.part.length, targetPart.length, newPart.part.positionX, newPart.part.positionY + targetPart.length * Frmmain.partScale)

                                    CreateJunction(junction, junctionName, newPart, targetPart, 4, 3, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition1)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                End If
                        End Select
                    End If

                ' Outer case 3 has no inner orientation split on the matching path. Every
                ' mixed-orientation branch ends by aligning onto junction nodePosition4.
                Case 3
                    If newPart.part.orientationVertical = targetPart.orientationVertical Then
                        Select Case nodeInfo.partNode
                            Case 1 : nodePosition = targetPart.nodePosition1
                            Case 2 : nodePosition = targetPart.nodePosition2
                            Case 3 : nodePosition = targetPart.nodePosition3
                            Case 4 : nodePosition = targetPart.nodePosition4
                        End Select
                        ' Aligns straight onto the selected target node. The link steps below use
                        ' the caller's node numbers.
                        newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, nodePosition)
                        newPart.part.positionX = newPosition.X
                        newPart.part.positionY = newPosition.Y
                        'connect the two nodes
                        SetCopperPourNodeFlags(newPart.part, targetPart, newNode, targetNode)
                        ' Order again puts targetNode before newNode.
                        AssignNodeNumbers(newPart.part, targetPart, targetNode, newNode, False)
                    Else
                        Select Case nodeInfo.partNode
                            Case 1 'Radial Stubb
                                ' For outer cases 3 and 4, the handled Frmmain.Radial_Stubb
                                ' rotations are 1 and 5, not 3 and 7. Other rotations place
                                ' nothing.
                                If targetPart.partType = Frmmain.Radial_Stubb Then
                                    Select Case targetPart.rotation
                                        Case 1 'Node 3
                                            ' Rotation 1: X moves right by half the target width,
                                            ' and Y moves down by newPart's width.
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width) * Frmmain.partScale / 10 / Frmmain.xScale)
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 2, 1)
                                            'size junction
                                            Dim junctionName As String
                                            ' Both sizes are widths here (the target's, then
                                            ' newPart's), where outer cases 1 and 2 used newPart's
                                            ' length.
                                            junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, newPart.part.positionX, newPart.part.positionY)
                                            ' Node numbers 1, 1, 1, 4. The last value matches the
                                            ' alignment to junction nodePosition4 below.
                                            CreateJunction(junction, junctionName, newPart, targetPart, 1, 1, 1, 4, Frmmain.cursorNodePosition, nodeInfo)
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition4)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                        Case 5 'Node 1
                                            ' Rotation 5 keeps the half-width X shift but gives Y
                                            ' no offset.
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 2, 1)
                                            'size junction
                                            Dim junctionName As String
                                            junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, newPart.part.positionX, newPart.part.positionY)
                                            CreateJunction(junction, junctionName, newPart, targetPart, 3, 4, 1, 2, Frmmain.cursorNodePosition, nodeInfo)
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition4)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                    End Select
                                Else
                                    ' Other target types: X only makes the round trip, and Y moves
                                    ' up by the target's length plus newPart's length. Example: 20
                                    ' + 15 with partScale 10 and xScale 1 gives 35 screen units.
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length + newPart.part.length) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 2, 1)
                                    'size junction
                                    Dim junctionName As String
                                    ' The junction Y moves up by the target's length only, so it
                                    ' sits at the target's far end rather than at the provisional
                                    ' Y.
                                    junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, newPart.part.positionX, My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                    CreateJunction(junction, junctionName, newPart, targetPart, 3, 4, 1, 2, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition4)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                End If
                            Case 2 'Radial Stubb
                                Select Case nodeInfo.currentpartNode
                                    Case 1
                                        newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                        newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                        SetCopperPourNodeFlags(newPart.part, targetPart, 3, 2)
                                        'size junction
                                        Dim junctionName As String
                                        junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, targetPart.positionX, My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale))

                                        CreateJunction(junction, junctionName, newPart, targetPart, 2, 1, 3, 4, Frmmain.cursorNodePosition, nodeInfo)
                                        newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition4)
                                        newPart.part.positionX = newPosition.X
                                        newPart.part.positionY = newPosition.Y
                                    Case 2
                                        newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                        newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                        SetCopperPourNodeFlags(newPart.part, targetPart, 3, 2)
                                        'size junction
                                        Dim junctionName As String
                                        junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, targetPart.positionX, My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale))

                                        CreateJunction(junction, junctionName, newPart, targetPart, 2, 1, 3, 4, Frmmain.cursorNodePosition, nodeInfo)
                                        newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition4)
                                        newPart.part.positionX = newPosition.X
                                        newPart.part.positionY = newPosition.Y
                                    Case 3
                                        ' X and Y make the round trip with no offset, so the
                                        ' provisional position is the target's converted origin.
                                        newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                        newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                        ' Flags (3, 2): new-part node 3 to target node 2.
                                        SetCopperPourNodeFlags(newPart.part, targetPart, 3, 2)
                                        'size junction
                                        Dim junctionName As String
                                        ' The junction sits at the target's X, with Y lowered by
                                        ' newPart's width in screen units.
                                        junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, targetPart.positionX, My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale))

                                        CreateJunction(junction, junctionName, newPart, targetPart, 2, 1, 3, 4, Frmmain.cursorNodePosition, nodeInfo)
                                        newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition4)
                                        newPart.part.positionX = newPosition.X
                                        newPart.part.positionY = newPosition.Y
                                End Select
                            Case 3 'Microstrip
                                ' Target node 3: X moves left by the target's separation only. Y
                                ' moves up by both lengths, and this offset is divided by yScale
                                ' rather than xScale.
                                newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.separation * Frmmain.partScale / 10 / Frmmain.xScale))
                                newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (newPart.part.length + targetPart.length) * Frmmain.partScale / 10 / Frmmain.yScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, 3, 3)
                                'size junction
                                Dim junctionName As String
                                ' The junction X subtracts target width × partScale in board
                                ' units. Example: width 6, partScale 10 gives provisional X − 60.
                                ' The junction Y uses the target's length with yScale.
                                junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, newPart.part.positionX - (targetPart.width) * Frmmain.partScale, My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.yScale))
                                CreateJunction(junction, junctionName, newPart, targetPart, 3, 2, 3, 4, Frmmain.cursorNodePosition, nodeInfo)
                                newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition4)
                                newPart.part.positionX = newPosition.X
                                newPart.part.positionY = newPosition.Y
                            Case 4 'Microstrip
                                ' X moves left by the target's width plus separation. The Y offset
                                ' reads newPart's own width and separation: two widths plus
                                ' separation, moved downward.
                                newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - ((targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale))
                                newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (2 * newPart.part.width + newPart.part.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, 3, 4)
                                'size junction
                                Dim junctionName As String
                                ' The junction Y starts from the target's positionY, plus
                                ' newPart's width × partScale in board units.
                                junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, newPart.part.positionX, targetPart.positionY + newPart.part.width * Frmmain.partScale)
                                CreateJunction(junction, junctionName, newPart, targetPart, 4, 1, 3, 4, Frmmain.cursorNodePosition, nodeInfo)
                                newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition4)
                                newPart.part.positionX = newPosition.X
                                newPart.part.positionY = newPosition.Y
                        End Select
                    End If

                ' Outer case 4 follows case 3's layout. Every mixed-orientation branch ends by
                ' aligning onto junction nodePosition3.
                Case 4
                    If newPart.part.orientationVertical = targetPart.orientationVertical Then
                        Select Case nodeInfo.partNode
                            Case 1 : nodePosition = targetPart.nodePosition1
                            Case 2 : nodePosition = targetPart.nodePosition2
                            Case 3 : nodePosition = targetPart.nodePosition3
                            Case 4 : nodePosition = targetPart.nodePosition4
                        End Select
                        newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, nodePosition)
                        newPart.part.positionX = newPosition.X
                        newPart.part.positionY = newPosition.Y
                        'connect the two nodes
                        SetCopperPourNodeFlags(newPart.part, targetPart, newNode, targetNode)
                        ' Again targetNode before newNode, with the fixed False argument.
                        AssignNodeNumbers(newPart.part, targetPart, targetNode, newNode, False)
                    Else
                        Select Case nodeInfo.partNode
                            Case 1 'Radial Stubb
                                If targetPart.partType = Frmmain.Radial_Stubb Then
                                    Select Case targetPart.rotation
                                        Case 1 'Node 3
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                            ' Same offsets as case 3 rotation 1, except the Y
                                            ' shift is divided by yScale.
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width) * Frmmain.partScale / 10 / Frmmain.yScale)
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 1, 2)
                                            'size junction
                                            Dim junctionName As String
                                            junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, newPart.part.positionX, newPart.part.positionY)
                                            ' Node numbers 1, 1, 2, 3. The final alignment reads
                                            ' junction nodePosition3.
                                            CreateJunction(junction, junctionName, newPart, targetPart, 1, 1, 2, 3, Frmmain.cursorNodePosition, nodeInfo)
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition3)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                        Case 5 'Node 1
                                            newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                            newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                            SetCopperPourNodeFlags(newPart.part, targetPart, 1, 2)
                                            'size junction
                                            Dim junctionName As String
                                            junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, newPart.part.positionX, newPart.part.positionY)
                                            ' Rotation 5 passes 2 as the second node number, where
                                            ' rotation 1 passes 1.
                                            CreateJunction(junction, junctionName, newPart, targetPart, 1, 2, 2, 3, Frmmain.cursorNodePosition, nodeInfo)
                                            newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition3)
                                            newPart.part.positionX = newPosition.X
                                            newPart.part.positionY = newPosition.Y
                                    End Select
                                Else
                                    ' X moves left by both widths and Y moves up by both lengths,
                                    ' with Y divided by yScale. Example: widths 10 + 5 and lengths
                                    ' 20 + 15 with partScale 10 and both scales 1 give 15 left and
                                    ' 35 up.
                                    newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (newPart.part.width + targetPart.width) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (newPart.part.length + targetPart.length) * Frmmain.partScale / 10 / Frmmain.yScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, 1, 2)
                                    'size junction
                                    Dim junctionName As String
                                    junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, targetPart.positionX, My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.yScale))
                                    ' Node numbers 4, 3, 1, 2 go with flags (1, 2).
                                    CreateJunction(junction, junctionName, newPart, targetPart, 4, 3, 1, 2, Frmmain.cursorNodePosition, nodeInfo)
                                    newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition3)
                                    newPart.part.positionX = newPosition.X
                                    newPart.part.positionY = newPosition.Y
                                End If
                            Case 2 'Radial Stubb
                                ' Target node 2: X moves left by both widths and Y only makes the
                                ' round trip. Flags (1, 3) pair new-part node 1 with target node
                                ' 3.
                                newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + newPart.part.width) * Frmmain.partScale / 10 / Frmmain.xScale)
                                newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                SetCopperPourNodeFlags(newPart.part, targetPart, 1, 3)
                                'size junction
                                Dim junctionName As String
                                ' The junction sits at the target's X, with Y lowered by newPart's
                                ' width in screen units.
                                junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, targetPart.positionX, My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width) * Frmmain.partScale / 10 / Frmmain.xScale))
                                CreateJunction(junction, junctionName, newPart, targetPart, 4, 3, 2, 1, Frmmain.cursorNodePosition, nodeInfo)
                                newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition3)
                                newPart.part.positionX = newPosition.X
                                newPart.part.positionY = newPosition.Y
                            Case 3 'Radial Stubb
                                ' X moves left by the target's width plus separation, and Y moves
                                ' up by the target's length.
                                newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - ((targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale))
                                newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, 2, 3)
                                'size junction
                                Dim junctionName As String
                                junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, newPart.part.positionX, newPart.part.positionY)
                                ' Node numbers 3, 2, 4, 3 go with flags (2, 3).
                                CreateJunction(junction, junctionName, newPart, targetPart, 3, 2, 4, 3, Frmmain.cursorNodePosition, nodeInfo)

                                newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition3)
                                newPart.part.positionX = newPosition.X
                                newPart.part.positionY = newPosition.Y
                            Case 4
                                ' X moves left by two target widths plus separation. Y moves down
                                ' by two newPart widths plus newPart's separation.
                                newPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (((2 * targetPart.width) + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale))
                                newPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (2 * newPart.part.width + newPart.part.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, 4, 4)
                                'size junction
                                Dim junctionName As String
                                ' Both junction coordinates are offset in board units. Example:
                                ' target width 6, new width 5, partScale 10 give provisional X +
                                ' 60 and target Y + 50.
                                junctionName = InitializeJunction(junction, targetPart.width, newPart.part.width, newPart.part.positionX + targetPart.width * Frmmain.partScale, targetPart.positionY + newPart.part.width * Frmmain.partScale)
                                CreateJunction(junction, junctionName, newPart, targetPart, 4, 1, 4, 3, Frmmain.cursorNodePosition, nodeInfo)
                                ' The last alignment uses junction nodePosition3, as every
                                ' mixed-orientation branch in this case does.
                                newPosition = FootprintTools.AlignPadsToPointWithBounds(newPart, padIndex, junction.part.nodePosition3)
                                newPart.part.positionX = newPosition.X
                                newPart.part.positionY = newPosition.Y

                        End Select
                    End If
            End Select
        End If
    End Sub
End Module
End Namespace
