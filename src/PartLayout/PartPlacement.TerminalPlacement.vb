Option Compare Text

Namespace PartLayout
Partial Module PartPlacement

    ''' <summary>
    ''' Places a connector at one node of targetPart, chosen by node.partNode from 1 to 4. Any other
    ''' node number, or a rotation not listed under a node, leaves the part, nodePositionPoint and
    ''' boardClickWindowflag unchanged and draws nothing. Nodes 1 and 2 move partObject.part itself.
    ''' Nodes 3 and 4 only set nodePositionPoint and draw the part where it already is.
    ''' </summary>
    Public Sub DrawPart(ByRef partObject As Selrorio.partObjectClass, ByRef targetPart As Selrorio.partClass, ByRef node As Selrorio.Frmmain.nodeData)

        ' The same black pen is passed for all three pen arguments of every draw call in this
        ' routine.
        Dim blackPen As New Pen(Brushes.Black)
        ' paintArgs stays Nothing for every draw call below, so the drawing routines get no
        ' PaintEventArgs from here.
        Dim paintArgs As PaintEventArgs = Nothing

        ' Every offset below is applied in mouse coordinates and converted back to the board. It
        ' is multiplied by partScale / 10 and divided by xScale, or by yScale where shown. For
        ' width 20, partScale 10 and xScale 2, a half-width offset is 20 / 2 * 10 / 10 / 2 = 5.
        Select Case node.partNode
            ' Node 1 is handled for the part's rotations 1, 3, 5 and 7. Because partObject is
            ' passed ByRef, the new position written to partObject.part reaches the caller whether
            ' its type is a class or a structure.
            Case 1
                ' For node 1 the part's own rotation, not the target's orientation, picks the
                ' offsets. Rotations 1 and 7 shift both axes, while 3 and 5 shift neither.
                Select Case partObject.part.rotation
                    ' Rotation 1 moves X back by half the target's width and Y back by its full
                    ' length, each in mouse units before converting back to the board.
                    Case 1
                        'horizontal
                        partObject.part.positionX = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                        ' The full length is divided by xScale here, the same divisor X uses. For
                        ' length 30, partScale 10 and xScale 2, Y is moved back by 30 * 10 / 10 /
                        ' 2 = 15 mouse units.
                        partObject.part.positionY = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)

                        ' The part's position is already stored at this point, so these two calls
                        ' see the new placement rather than the old one.
                        SetCopperPourNodeFlags(partObject.part, targetPart, 1, 1)
                        ' Both calls name node 1 for the part and node 1 for the target. The final
                        ' False is the same in every AssignNodeNumbers call in this routine.
                        AssignNodeNumbers(partObject.part, targetPart, 1, 1, False)

                        ' These two lines repeat the expressions used for the part's position just
                        ' above. Until the connector override below, the node point therefore
                        ' equals the part's new position.
                        Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                        Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                        ' boardClickWindowflag is only set in branches that computed a node point.
                        ' Unhandled nodes and rotations leave it as it was.
                        Selrorio.Frmmain.boardClickWindowflag = True

                        ' For the four connector types the point just computed is replaced by the
                        ' target's stored nodePosition1. The formula above therefore only holds
                        ' for other part types, and this routine never draws those.
                        If partObject.part.partType = Selrorio.Frmmain.Labell Or partObject.part.partType = Selrorio.Frmmain.Portt Or partObject.part.partType = Selrorio.Frmmain.Closedd Or partObject.part.partType = Selrorio.Frmmain.Openn Then
                            ' X and Y are copied one at a time from nodePosition1, the stored
                            ' position matching the node number 1 handled in this branch.
                            Selrorio.Frmmain.nodePositionPoint.X = targetPart.nodePosition1.X
                            Selrorio.Frmmain.nodePositionPoint.Y = targetPart.nodePosition1.Y
                        End If

                        ' The Select tests the same four part types as the If above and has no
                        ' Case Else. A part of any other type is still moved, flagged and numbered
                        ' but is not drawn.
                        Select Case partObject.part.partType
                            ' Labels and ports share DrawPort. The first Boolean is False for a
                            ' label and True for a port, and that flag is the only difference
                            ' between the two calls.
                            Case Selrorio.Frmmain.Labell
                                ' Every DrawPort call in this routine ends with True, and every
                                ' DrawClosed and DrawOpen call also ends with a single True after
                                ' the pens.
                                Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                            Case Selrorio.Frmmain.Portt
                                Dim portPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                            Case Selrorio.Frmmain.Closedd
                                ' DrawClosed and DrawOpen take one Boolean after the three pens,
                                ' where DrawPort takes two.
                                Dim closedPoints = Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            Case Selrorio.Frmmain.Openn
                                Dim openPoints = Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                        End Select

                    ' Rotations 3 and 5 share one branch for node 1. Node 2 splits them and gives
                    ' each a different axis to shift.
                    Case 3, 5
                        'vertical
                        partObject.part.positionX = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                        ' No offset is applied on either axis: each coordinate only makes the
                        ' board-to-mouse-to-board round trip.
                        partObject.part.positionY = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))

                        ' The flag and numbering pair is identical to rotation 1, because the
                        ' target node stays 1 for every rotation under node 1.
                        SetCopperPourNodeFlags(partObject.part, targetPart, 1, 1)
                        AssignNodeNumbers(partObject.part, targetPart, 1, 1, False)

                        ' With no offsets, the node point is computed from the same unshifted
                        ' expressions as the part's position. For a connector type it is then
                        ' replaced below.
                        Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                        Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))

                        Selrorio.Frmmain.boardClickWindowflag = True

                        ' As with rotation 1, the four connector types take the target's
                        ' nodePosition1 in place of the computed point.
                        If partObject.part.partType = Selrorio.Frmmain.Labell Or partObject.part.partType = Selrorio.Frmmain.Portt Or partObject.part.partType = Selrorio.Frmmain.Closedd Or partObject.part.partType = Selrorio.Frmmain.Openn Then
                            Selrorio.Frmmain.nodePositionPoint.X = targetPart.nodePosition1.X
                            Selrorio.Frmmain.nodePositionPoint.Y = targetPart.nodePosition1.Y
                        End If

                        ' The drawing reads partObject.part, so it uses the position stored a few
                        ' lines above.
                        Select Case partObject.part.partType
                            Case Selrorio.Frmmain.Labell
                                Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                            Case Selrorio.Frmmain.Portt
                                Dim portPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                            Case Selrorio.Frmmain.Closedd
                                Dim closedPoints = Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            Case Selrorio.Frmmain.Openn
                                Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                        End Select

                    ' Rotation 7 swaps the roles of rotation 1: X takes the full length and Y
                    ' takes half the width. For width 20, length 30, partScale 10 and xScale 2, X
                    ' moves by 15 and Y by 5.
                    Case 7
                        'horizontal
                        partObject.part.positionX = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                        ' Y uses xScale here as well, just as rotation 1 does for its length
                        ' offset.
                        partObject.part.positionY = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)

                        ' Flags and node numbers are set only after both coordinates are stored,
                        ' so the two calls read the finished placement.
                        SetCopperPourNodeFlags(partObject.part, targetPart, 1, 1)
                        AssignNodeNumbers(partObject.part, targetPart, 1, 1, False)

                        ' Again the node point copies the part-position expressions, so the two
                        ' agree before any connector override.
                        Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                        Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                        Selrorio.Frmmain.boardClickWindowflag = True

                        ' As with rotation 1, the four connector types take the target's
                        ' nodePosition1 in place of the computed point.
                        If partObject.part.partType = Selrorio.Frmmain.Labell Or partObject.part.partType = Selrorio.Frmmain.Portt Or partObject.part.partType = Selrorio.Frmmain.Closedd Or partObject.part.partType = Selrorio.Frmmain.Openn Then
                            ' For all three node 1 rotations the override source is the same
                            ' nodePosition1, whatever offsets were computed.
                            Selrorio.Frmmain.nodePositionPoint.X = targetPart.nodePosition1.X
                            Selrorio.Frmmain.nodePositionPoint.Y = targetPart.nodePosition1.Y
                        End If

                        ' The part drawn here has the rotation 7 offsets, and the node point may
                        ' differ from it when the override above applied.
                        Select Case partObject.part.partType
                            Case Selrorio.Frmmain.Labell
                                Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                            Case Selrorio.Frmmain.Portt
                                Dim portPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                            Case Selrorio.Frmmain.Closedd
                                Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            Case Selrorio.Frmmain.Openn
                                Dim openPoints = Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                        End Select
                End Select

            Case 2
                ' Only rotations 3 and 5 are handled for node 2; any other rotation places and
                ' draws nothing.
                Select Case partObject.part.rotation
                    ' Rotation 3 keeps X on the target and shifts Y, while rotation 5 below shifts
                    ' X and keeps Y. For width 12, partScale 20 and xScale 4, the shift is 12 / 2
                    ' * 20 / 10 / 4 = 3 in both cases.
                    Case 3
                        'vertical
                        partObject.part.positionX = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                        ' Only Y moves, by half the target's width, while X stays on the target's
                        ' origin.
                        partObject.part.positionY = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)

                        ' The target node number is the last argument here but the third in
                        ' AssignNodeNumbers. Each call keeps its own argument order, and the
                        ' part's own node is always 1.
                        SetCopperPourNodeFlags(partObject.part, targetPart, 1, 2)
                        AssignNodeNumbers(partObject.part, targetPart, 2, 1, False)

                        ' The node point repeats the part's position expressions and nothing
                        ' overrides it for node 2. The value written here is therefore the final
                        ' node point.
                        Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                        Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                        Selrorio.Frmmain.boardClickWindowflag = True

                        ' Unlike node 1, node 2 never replaces nodePositionPoint with a stored
                        ' node position, so the computed offset is what remains.
                        Select Case partObject.part.partType
                            ' The same four draw calls as node 1, drawn at the position just set
                            ' for rotation 3.
                            Case Selrorio.Frmmain.Labell
                                Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                            Case Selrorio.Frmmain.Portt
                                Dim portPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                            Case Selrorio.Frmmain.Closedd
                                Dim closedPoints = Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            Case Selrorio.Frmmain.Openn
                                Dim openPoints = Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                        End Select

                    ' Rotation 5 shifts X by half the target's width divided by xScale and leaves
                    ' Y on the target's origin.
                    Case 5
                        'vertical
                        partObject.part.positionX = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                        ' Y only makes the board-to-mouse-to-board round trip, with no offset.
                        partObject.part.positionY = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))

                        ' As in rotation 3, the flags call names target node 2 last and the
                        ' numbering call names it third.
                        SetCopperPourNodeFlags(partObject.part, targetPart, 1, 2)
                        AssignNodeNumbers(partObject.part, targetPart, 2, 1, False)


                        ' X repeats the offset used for the part, so the node point and the part
                        ' position match for rotation 5.
                        Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                        Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                        Selrorio.Frmmain.boardClickWindowflag = True

                        ' Only the node point and the part differ from rotation 3. The four draw
                        ' calls are the same.
                        Select Case partObject.part.partType
                            Case Selrorio.Frmmain.Labell
                                Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                            Case Selrorio.Frmmain.Portt
                                Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                            Case Selrorio.Frmmain.Closedd
                                Dim closedPoints = Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            Case Selrorio.Frmmain.Openn
                                Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                        End Select

                End Select

            Case 3
                ' Nodes 3 and 4 never touch partObject.part's position. They branch on the
                ' target's orientation instead of the part's rotation.
                Select Case targetPart.orientationVertical
                    ' Orientation True uses yScale for the length offset on Y in both the coupled
                    ' and single-line cases. The horizontal branch divides by xScale.
                    Case True
                        ' A coupled line is offset by 3 * width / 2 + separation across its lines.
                        ' For width 10 and separation 4 that is 15 + 4 = 19 before scaling.
                        If targetPart.partType = Selrorio.Frmmain.Microstripcoupledd Then
                            'vertical
                            Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (3 * targetPart.width / 2 + targetPart.separation) * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                            ' For length 40, partScale 10 and yScale 4, Y moves back by 40 * 10 /
                            ' 10 / 4 = 10 mouse units.
                            Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.yScale)
                        Else
                            ' A single vertical line shifts X by its full width and Y by half its
                            ' length. For width 8, length 40, partScale 10, xScale 2 and yScale 4,
                            ' X moves by 4 and Y by 5.
                            Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                            Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.yScale)
                        End If
                        ' Set once here, after the If, so it applies to both the coupled and the
                        ' single-line formula.
                        Selrorio.Frmmain.boardClickWindowflag = True

                        ' Here the part is drawn before its copper pour flags and node numbers are
                        ' set, the reverse of the order used for nodes 1 and 2.
                        Select Case partObject.part.partType
                            ' nodePositionPoint is already final here: for nodes 3 and 4 no
                            ' connector type replaces it with a stored node position.
                            Case Selrorio.Frmmain.Labell
                                Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                            Case Selrorio.Frmmain.Portt
                                Dim portPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                            Case Selrorio.Frmmain.Closedd
                                Dim closedPoints = Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            Case Selrorio.Frmmain.Openn
                                Dim openPoints = Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                        End Select

                        ' The target node is now 3. The part's node stays 1, as in every call in
                        ' this routine.
                        SetCopperPourNodeFlags(partObject.part, targetPart, 1, 3)
                        AssignNodeNumbers(partObject.part, targetPart, 3, 1, False)

                    ' Orientation False covers the horizontal case. Here each branch sets the flag
                    ' and draws inside itself rather than after the If.
                    Case False
                        ' The test is inverted compared with the vertical branch, so the
                        ' non-coupled case comes first here.
                        If targetPart.partType <> Selrorio.Frmmain.Microstripcoupledd Then
                            'horizontal
                            Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                            ' X moves by the full width and Y by half the length, and both divide
                            ' by xScale. For width 8, length 40, partScale 10 and xScale 2, that
                            ' is 4 on X and 10 on Y.
                            Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                            ' Because the flag is set inside each branch here, both branches must
                            ' keep their own assignment for it to be set after a horizontal node
                            ' 3.
                            Selrorio.Frmmain.boardClickWindowflag = True

                            Select Case partObject.part.partType
                                Case Selrorio.Frmmain.Labell
                                    Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                                Case Selrorio.Frmmain.Portt
                                    Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                                Case Selrorio.Frmmain.Closedd
                                    Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                                Case Selrorio.Frmmain.Openn
                                    Dim openPoints = Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            End Select
                        Else
                            'vertical
                            Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                            ' A coupled horizontal line shifts X by its full length and Y by the
                            ' coupled offset. For length 40, width 10, separation 4, partScale 10
                            ' and xScale 2, that gives 20 on X and 9.5 on Y.
                            Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (3 * targetPart.width / 2 + targetPart.separation) * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                            Selrorio.Frmmain.boardClickWindowflag = True

                            ' The draw calls match those in the non-coupled branch above, and only
                            ' the node point differs between them.
                            Select Case partObject.part.partType
                                Case Selrorio.Frmmain.Labell
                                    Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                                Case Selrorio.Frmmain.Portt
                                    Dim portPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                                Case Selrorio.Frmmain.Closedd
                                    Dim closedPoints = Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                                Case Selrorio.Frmmain.Openn
                                    Dim openPoints = Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            End Select
                        End If


                        ' This line is reached from both horizontal branches, so flags and numbers
                        ' are set whether or not the target is a coupled line.
                        SetCopperPourNodeFlags(partObject.part, targetPart, 1, 3)
                        ' Target node 3 again, identical to the vertical branch, so flags and
                        ' numbers do not depend on orientation.
                        AssignNodeNumbers(partObject.part, targetPart, 3, 1, False)
                End Select

            ' Node 4 mirrors node 3's structure, with orientation choosing the branch and the part
            ' never moved. The offsets differ, and here each one moves only one axis.
            Case 4
                ' As with node 3, True means vertical, and the coupled test in this branch is
                ' written with = rather than <>.
                Select Case targetPart.orientationVertical
                    Case True
                        ' Node 4 keeps the coupled offset on X but applies no Y shift. A single
                        ' line instead shifts Y by half its length and keeps X.
                        If targetPart.partType = Selrorio.Frmmain.Microstripcoupledd Then
                            'vertical
                            Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (3 * targetPart.width / 2 + targetPart.separation) * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                            ' Y only makes the round trip, so compared with node 3 a vertical
                            ' coupled line keeps the same X shift but loses the length shift on Y.
                            Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                        Else
                            'vertical
                            Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                            ' For length 40, partScale 10 and yScale 4, Y moves back by 5, the
                            ' same Y as node 3, while X is not shifted for node 4.
                            Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.yScale)
                        End If
                        ' Set once after the If, so it covers both vertical formulas, as in node
                        ' 3.
                        Selrorio.Frmmain.boardClickWindowflag = True

                        ' The part is drawn at its current position, and the flags and numbers
                        ' follow after it, the same order as node 3.
                        Select Case partObject.part.partType
                            Case Selrorio.Frmmain.Labell
                                Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                            Case Selrorio.Frmmain.Portt
                                Dim portPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                            Case Selrorio.Frmmain.Closedd
                                Dim closedPoints = Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            Case Selrorio.Frmmain.Openn
                                Dim openPoints = Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                        End Select

                        ' Target node 4 is passed last to the flags call and third to the
                        ' numbering call, and the part's node stays 1.
                        SetCopperPourNodeFlags(partObject.part, targetPart, 1, 4)
                        AssignNodeNumbers(partObject.part, targetPart, 4, 1, False)


                    Case False
                        ' For node 4 the horizontal single line shifts Y by half its length. The
                        ' coupled line shifts Y by the coupled width with separation. X is
                        ' unchanged in both.
                        If targetPart.partType <> Selrorio.Frmmain.Microstripcoupledd Then
                            'horizontal
                            Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                            ' Y divides by xScale here. For length 40, partScale 10 and xScale 2,
                            ' it moves back by 20, while X stays on the target's origin.
                            Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length / 2 * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                            Selrorio.Frmmain.boardClickWindowflag = True

                            ' Same four draw calls. The flag was set just above, inside this
                            ' branch.
                            Select Case partObject.part.partType
                                Case Selrorio.Frmmain.Labell
                                    Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                                Case Selrorio.Frmmain.Portt
                                    Dim portPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                                Case Selrorio.Frmmain.Closedd
                                    Dim closedPoints = Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                                Case Selrorio.Frmmain.Openn
                                    Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            End Select
                        Else
                            'vertical
                            Selrorio.Frmmain.nodePositionPoint.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                            ' This matches node 3's coupled horizontal Y shift, but X stays on the
                            ' target's origin instead of moving by the full length.
                            Selrorio.Frmmain.nodePositionPoint.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (3 * targetPart.width / 2 + targetPart.separation) * Selrorio.Frmmain.partScale / 10 / Selrorio.Frmmain.xScale)
                            Selrorio.Frmmain.boardClickWindowflag = True

                            ' The coupled branch draws the part with the same calls. Only the node
                            ' point differs from the single-line case.
                            Select Case partObject.part.partType
                                Case Selrorio.Frmmain.Labell
                                    Dim labelPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, False, True)
                                Case Selrorio.Frmmain.Portt
                                    Dim portPoints = Selrorio.Frmmain.LayoutBoxMain.DrawPort(paintArgs, partObject.part, blackPen, blackPen, blackPen, True, True)
                                Case Selrorio.Frmmain.Closedd
                                    Dim closedPoints = Selrorio.Frmmain.LayoutBoxMain.DrawClosed(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                                Case Selrorio.Frmmain.Openn
                                    Dim openPoints = Selrorio.Frmmain.LayoutBoxMain.DrawOpen(paintArgs, partObject.part, blackPen, blackPen, blackPen, True)
                            End Select
                        End If


                        ' Reached from both horizontal branches, so node 4 flags and numbers are
                        ' set for coupled and single lines alike.
                        SetCopperPourNodeFlags(partObject.part, targetPart, 1, 4)
                        AssignNodeNumbers(partObject.part, targetPart, 4, 1, False)

                End Select

        End Select

        ' Every path reaches this line, including unhandled node numbers and rotations, because
        ' nothing in the Select exits early. The pen is released only after the last draw call
        ' that used it.
        blackPen.Dispose()

    End Sub

End Module
End Namespace
