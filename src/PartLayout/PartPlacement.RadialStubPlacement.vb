Option Compare Text

Imports Selrorio

Namespace PartLayout
Partial Module PartPlacement

    ''' <summary>
    ''' Moves placedObject so that its node 1 meets node.partNode of targetPart. The chosen branch
    ''' depends on placedObject.part.rotation (1, 3, 5 or 7), on both parts' orientationVertical and
    ''' on targetPart.partType. Every leaf ends in one of two ways. Either AssignNodeNumbers links
    ''' the parts directly, or InitializeJunction and CreateJunction put a junction between them.
    ''' junctionObject is only touched in the second case. None of the Select Case blocks has a Case
    ''' Else. A partNode outside 1 to 4, a rotation outside 1/3/5/7, or an unmatched
    ''' targetPart.rotation inside a radial-stub branch therefore leaves the part where it was, with
    ''' nothing linked.
    ''' </summary>
    Public Sub PlaceNodePart(ByRef placedObject As partObjectClass, ByRef targetPart As partClass, ByRef junctionObject As partObjectClass, ByRef node As Frmmain.nodeData)
        ' Every offset is computed in screen space. The board position is converted to mouse space
        ' through LayoutBoxMain, the scaled dimension is added, and convertMouseToBoardPosition
        ' converts it back. The scaled dimension is dimension * partScale / 10 / xScale: with
        ' width 20, partScale 10 and xScale 2 that is 20*10/10/2 = 10 mouse units. The formula is
        ' repeated on each line, so a change to the scaling has to be made in every branch.
        Select Case node.partNode
            ' Node 1 is the only node where a Radial_Stubb target gets branches of its own, and
            ' those branches then switch again on targetPart.rotation. Nodes 3 and 4 test for
            ' Microstripcoupledd instead, and node 2 tests neither type.
            Case 1
                ' Across all four nodes, the eighth CreateJunction argument depends only on the
                ' placed stub's rotation: rotation 1 passes 1, rotation 3 passes 4, rotation 5
                ' passes 2 and rotation 7 passes 3. A new branch has to keep that pairing, because
                ' no other branch recomputes it.
                Select Case placedObject.part.rotation
                    Case 1
                        ' With rotation 1, a horizontal target leads to a junction and a vertical
                        ' one to a direct link, whatever its type. The one exception is a
                        ' horizontal radial target whose rotation is neither 3 nor 7. It falls
                        ' through the inner Select and leaves both parts unchanged.
                        If targetPart.orientationVertical = False Then

                            ' The inner Select handles only target rotations 3 and 7, as the
                            ' rotation 5 branch does. The rotation 3 and rotation 7 branches
                            ' handle radial targets rotated 1 and 5 instead.
                            If targetPart.partType = Frmmain.Radial_Stubb Then
                                Select Case targetPart.rotation
                                    ' With target rotation 3, the stub shifts left and is raised
                                    ' by half targetPart.width. The junction stays at the target's
                                    ' X and sits half a width below it. With width 10, partScale
                                    ' 10 and xScale 1, the stub's Y offset is -5 and the
                                    ' junction's is +5, ten units apart.
                                    Case 3
                                        ' placedObject.part.width is divided by 2000 here, not by
                                        ' 2, so it is on a different scale from targetPart.width
                                        ' and radialStub.width. For example, width 4000 gives an
                                        ' offset of 2 before the screen scaling.
                                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - placedObject.part.width / 2000 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        ' This Y line is identical in the target rotation 7 case
                                        ' below. Between the two cases only the sign of the stub's
                                        ' X offset and the junction's X change.
                                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        ' This runs after the position is set and before the link
                                        ' is made. In every call in this method the third argument
                                        ' is 1 and the fourth equals node.partNode.
                                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                        ' CreateJunction needs the name that InitializeJunction
                                        ' returns, so these two calls cannot swap. For rotations 1
                                        ' and 5, radialStub.width is passed before the target's
                                        ' dimension. For rotations 3 and 7 the order is reversed.
                                        ' This holds in every branch.
                                        Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, targetPart.positionX, Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale))
                                        ' In every CreateJunction call the fifth argument equals
                                        ' node.partNode and the seventh is 1.
                                        ' Frmmain.cursorNodePosition is read at the moment of the
                                        ' call.
                                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 4, 1, 1, Frmmain.cursorNodePosition, node)
                                    ' Rotation 7 mirrors rotation 3 in X. The stub moves right
                                    ' rather than left, and the junction X moves right by
                                    ' placedObject.part.width / 1000, twice the stub's offset.
                                    ' With width 4000 that is 2 for the stub and 4 for the
                                    ' junction before screen scaling. The junction Y is the same
                                    ' as in the rotation 3 case.
                                    Case 7
                                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.part.width / 2000 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                        ' The junction X is built from targetPart.positionX, not
                                        ' from the stub's new positionX, so here it does not
                                        ' depend on the position lines having run first.
                                        Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.part.width / 1000 * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale))
                                        ' The sixth argument is 3 here and 4 for target rotation
                                        ' 3. Every other argument matches between the two cases.
                                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 3, 1, 1, Frmmain.cursorNodePosition, node)
                                End Select
                            Else
                                ' For a horizontal target of any other type, the stub is placed
                                ' left of the target by its length plus half the radial width, and
                                ' the junction by the length alone. With length 30 and radial
                                ' width 8 the offsets are 34 and 30, which leaves half a radial
                                ' width between them.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length + placedObject.radialStub.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                ' The stub is raised by the full targetPart.width here, where the
                                ' radial-target cases above raise it by half.
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                ' The junction Y is targetPart.positionY taken directly, so it
                                ' skips the mouse-space conversions that the X value goes through.
                                Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                                CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 4, 1, 1, Frmmain.cursorNodePosition, node)

                            End If

                        Else
                            ' For a vertical target no junction is made. The parts are placed to
                            ' touch and are linked directly.
                            If targetPart.partType = Frmmain.Radial_Stubb Then
                                ' For a vertical radial target only X gets an offset: the stub
                                ' moves left by half targetPart.width.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                ' Y goes through the same round trip with no offset, so it carries
                                ' any rounding the two conversions apply rather than being a plain
                                ' copy of targetPart.positionY.
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                ' False is the last argument in every AssignNodeNumbers call in
                                ' this method. The third argument is node.partNode and the fourth
                                ' is 1.
                                AssignNodeNumbers(placedObject.part, targetPart, 1, 1, False)
                            Else
                                ' A vertical target of another type moves the stub left by half
                                ' its width and up by its full length. Width 10 and length 30 give
                                ' offsets of 5 and 30, while the radial case above has no Y
                                ' offset.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                ' This path never reads or writes junctionObject, so whatever the
                                ' caller passed in stays as it was.
                                AssignNodeNumbers(placedObject.part, targetPart, 1, 1, False)
                            End If
                        End If
                    Case 3
                        ' This branch compares the two parts' orientations with each other.
                        ' Rotations 1 and 7 test only targetPart.orientationVertical.
                        If targetPart.orientationVertical = placedObject.part.orientationVertical Then
                            ' When orientations match, the stub keeps the target's X through the
                            ' round trip, is raised by half targetPart.width and is linked
                            ' directly. The part type is not examined on this path.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                            AssignNodeNumbers(placedObject.part, targetPart, 1, 1, False)
                        Else
                            ' Here the inner Select handles target rotations 1 and 5, so a radial
                            ' target rotated 3 or 7 is left unplaced and unlinked.
                            If targetPart.partType = Frmmain.Radial_Stubb Then
                                Select Case targetPart.rotation
                                    ' The stub moves right by placedObject.part.width / 2000 and
                                    ' down by half targetPart.width. The junction built below sits
                                    ' a full width below the target, so it ends half a width below
                                    ' the stub.
                                    Case 1
                                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.part.width / 2000 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                        ' The junction X reads placedObject.part.positionX, so the
                                        ' position lines above must run first. If they came later,
                                        ' the junction would be built at the stub's old position.
                                        Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, placedObject.part.positionX, Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale))
                                        ' Arguments six and eight are 1 and 4 here. The target
                                        ' rotation 5 case below passes 2 and 4.
                                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 1, 1, 4, Frmmain.cursorNodePosition, node)
                                    ' The stub position lines are the same as in the target
                                    ' rotation 1 case, and only the junction differs. Its Y is the
                                    ' target's own Y rather than a full width below it, and the
                                    ' sixth CreateJunction argument is 2.
                                    Case 5
                                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.part.width / 2000 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                        ' The junction takes X from the stub just moved and Y from
                                        ' the target's unconverted positionY.
                                        Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, placedObject.part.positionX, targetPart.positionY)
                                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 2, 1, 4, Frmmain.cursorNodePosition, node)
                                End Select
                            Else
                                ' For other target types with differing orientation, the stub
                                ' keeps the target's X and is raised by the target's length plus
                                ' the full radial width. The junction is raised by the length
                                ' alone. With length 30 and radial width 8, that is 38 for the
                                ' stub and 30 for the junction.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length + placedObject.radialStub.width) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                ' The junction X is targetPart.positionX sent through the round
                                ' trip with no offset, the same expression the stub's X uses, so
                                ' the two share an X.
                                Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX)), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 2, 1, 4, Frmmain.cursorNodePosition, node)
                            End If
                        End If
                    Case 5
                        ' With matching orientations at rotation 5, the stub moves left by half
                        ' targetPart.width, keeps the target's Y and is linked directly, without
                        ' any type check.
                        If targetPart.orientationVertical = placedObject.part.orientationVertical Then
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                            AssignNodeNumbers(placedObject.part, targetPart, 1, 1, False)
                        Else
                            ' As with rotation 1, radial targets are handled only when their
                            ' rotation is 3 or 7; any other target rotation leaves the parts
                            ' unchanged.
                            If targetPart.partType = Frmmain.Radial_Stubb Then
                                Select Case targetPart.rotation
                                    ' This case produces exactly the same positions, junction and
                                    ' CreateJunction arguments as the non-radial branch further
                                    ' down. Editing one without the other makes a rotation 3
                                    ' radial target behave differently from the other types.
                                    Case 3
                                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length + placedObject.radialStub.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                        ' The junction Y is the stub's just-set positionY, so the
                                        ' position lines have to run first. Stub and junction sit
                                        ' level, with the junction half a radial width to the
                                        ' right of the stub.
                                        Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale), placedObject.part.positionY)
                                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 4, 1, 2, Frmmain.cursorNodePosition, node)
                                    ' Target rotation 7 moves the stub right by
                                    ' placedObject.part.width / 2000 and down by half
                                    ' targetPart.width. The junction goes twice as far right,
                                    ' width / 1000, and takes the stub's Y.
                                    Case 7
                                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.part.width / 2000 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                        Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.part.width / 1000 * Frmmain.partScale / 10 / Frmmain.xScale), placedObject.part.positionY)
                                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 3, 1, 2, Frmmain.cursorNodePosition, node)
                                End Select
                            Else
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length + placedObject.radialStub.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale), placedObject.part.positionY)
                                CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 4, 1, 2, Frmmain.cursorNodePosition, node)
                            End If
                        End If
                    Case 7
                        ' Like rotation 1, this tests only targetPart.orientationVertical, not
                        ' whether it matches the placed part.
                        If targetPart.orientationVertical = False Then

                            If targetPart.partType = Frmmain.Radial_Stubb Then
                                ' A horizontal radial target with rotation 7 is joined directly.
                                ' The stub keeps the target's X and is raised by half the target's
                                ' width.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                AssignNodeNumbers(placedObject.part, targetPart, 1, 1, False)
                            Else
                                ' A horizontal target of another type places the stub left by the
                                ' target's length and raised by half its width, then links the
                                ' parts directly. Compared with the radial case above, only the X
                                ' offset differs.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                AssignNodeNumbers(placedObject.part, targetPart, 1, 1, False)

                            End If

                        Else
                            ' For a vertical target, radial targets are handled only at rotations
                            ' 1 and 5, the same pair as in the rotation 3 branch.
                            If targetPart.partType = Frmmain.Radial_Stubb Then
                                Select Case targetPart.rotation
                                    Case 1
                                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        ' In Y the stub is lowered by half targetPart.width and
                                        ' the junction by a full width. With width 10 and unit
                                        ' scaling they sit at +5 and +10.
                                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                        ' The stub is moved half a targetPart.width left and the
                                        ' junction half a width right, so the two are one full
                                        ' width apart in X.
                                        Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale))
                                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 1, 1, 3, Frmmain.cursorNodePosition, node)
                                    ' Rotation 5 uses the same stub X as rotation 1 but raises the
                                    ' stub by half a width instead of lowering it. It also puts
                                    ' the junction at the target's own Y, and the sixth
                                    ' CreateJunction argument becomes 2.
                                    Case 5
                                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                        Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 2, 1, 3, Frmmain.cursorNodePosition, node)
                                End Select
                            Else
                                ' The stub shifts by the full targetPart.width in X and by length
                                ' plus half the radial width in Y. With width 10, length 30 and
                                ' radial width 8, that is 10 and 34.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length + placedObject.radialStub.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 1)
                                ' The junction keeps the target's X and is raised by the target's
                                ' length alone. It therefore ends one target width right of the
                                ' stub and half a radial width below it.
                                Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX)), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                CreateJunction(junctionObject, junctionName, placedObject, targetPart, 1, 2, 1, 3, Frmmain.cursorNodePosition, node)
                            End If
                        End If
                End Select
            ' For node 2, targetPart.partType is never read. Radial-stub targets and other targets
            ' are placed the same way.
            Case 2
                ' At node 2, rotations 1 and 7 test no orientation and always build a junction.
                ' Only rotations 3 and 5 can link the parts directly.
                Select Case placedObject.part.rotation
                    Case 1
                        ' Rotation 1 moves the stub right by half the radial width and raises it
                        ' by the full target width. The junction goes a full radial width right,
                        ' at the target's own Y. With radial width 8 the stub's X offset is 4 and
                        ' the junction's is 8.
                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                        ' This Y offset divides by Frmmain.yScale while the X offset above divides
                        ' by xScale. The two axes therefore scale separately whenever xScale and
                        ' yScale differ.
                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width * Frmmain.partScale / 10 / Frmmain.yScale)
                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 2)
                        ' The junction Y is targetPart.positionY used directly, not converted
                        ' through mouse space.
                        Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 2, 3, 1, 1, Frmmain.cursorNodePosition, node)
                    Case 3
                        ' For rotations 3 and 5, only a horizontal target gets a direct link at
                        ' rotation 3, and only a vertical target gets one at rotation 5. The other
                        ' orientation gets a junction.
                        If targetPart.orientationVertical = False Then
                            ' A horizontal target keeps the stub at the target's X, raised by half
                            ' targetPart.width, and the parts are then linked directly.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 2)
                            AssignNodeNumbers(placedObject.part, targetPart, 2, 1, False)
                        Else
                            ' A vertical target keeps the stub at the target's X and lowers it by
                            ' half the radial width. That offset is divided by yScale.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.yScale)
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 2)
                            ' The junction X is the stub's just-set positionX. The junction Y is
                            ' one full radialStub.width below the target, while the stub is half a
                            ' width below.
                            Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, placedObject.part.positionX, Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.yScale))
                            CreateJunction(junctionObject, junctionName, placedObject, targetPart, 2, 1, 1, 4, Frmmain.cursorNodePosition, node)
                        End If
                    Case 5
                        If targetPart.orientationVertical = False Then
                            ' At rotation 5 a horizontal target gets the same X offsets as
                            ' rotation 1: half a radial width right for the stub and a full one
                            ' for the junction. The stub's Y is not offset, and the sixth
                            ' CreateJunction argument is 3 in both cases.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 2)
                            Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                            CreateJunction(junctionObject, junctionName, placedObject, targetPart, 2, 3, 1, 2, Frmmain.cursorNodePosition, node)
                        Else
                            ' A vertical target moves the stub left by half targetPart.width with
                            ' no Y offset and links the parts directly. This is the same placement
                            ' as the matching-orientation case at node 1, rotation 5.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 2)
                            AssignNodeNumbers(placedObject.part, targetPart, 2, 1, False)
                        End If
                    Case 7
                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                        ' For rotation 7, X is moved left by the full target width, and the stub
                        ' is lowered by half its radial width.
                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 2)
                        ' The junction takes targetPart.positionX unconverted and is lowered by a
                        ' full radial width, so it lies one target width right of the stub and
                        ' half a radial width below it. These Y offsets divide by xScale, whereas
                        ' the rotation 3 vertical case divides by yScale.
                        Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, targetPart.positionX, Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.xScale))
                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 2, 1, 1, 3, Frmmain.cursorNodePosition, node)

                End Select
            ' The node 3 and node 4 offsets include targetPart.separation. With width 10 and
            ' separation 4, the offsets are: width + separation = 14, 3*width/2 + separation = 19,
            ' and 2*width + separation = 24.
            Case 3
                ' At node 3 the Microstripcoupledd test appears only in some rotations. Rotation 3
                ' has no test, rotation 5 always tests, rotation 1 tests only when orientations
                ' differ, and rotation 7 only when they match.
                Select Case placedObject.part.rotation
                    Case 1
                        ' A matching orientation moves the stub left by 3*width/2 + separation and
                        ' up by the target's length, with no type test. Width 10, separation 4 and
                        ' length 30 give offsets of 19 and 30.
                        If placedObject.part.orientationVertical = targetPart.orientationVertical Then
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (3 * targetPart.width / 2 + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 3)
                            AssignNodeNumbers(placedObject.part, targetPart, 3, 1, False)
                        Else
                            ' This branch applies to any part type other than Microstripcoupledd.
                            ' Here length and width swap roles compared with the coupled branch
                            ' below.
                            If targetPart.partType <> Frmmain.Microstripcoupledd Then
                                ' The stub moves left by the target's width plus half the radial
                                ' width and up by the target's length. The junction sits left by
                                ' the width alone, at the target's own Y. With width 10 and radial
                                ' width 8, the X offsets are 14 and 10.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + placedObject.radialStub.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 3)
                                ' The second InitializeJunction argument is targetPart.length
                                ' here, not targetPart.width as in the coupled branch below.
                                Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.length, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                                CreateJunction(junctionObject, junctionName, placedObject, targetPart, 3, 4, 1, 1, Frmmain.cursorNodePosition, node)
                            Else
                                ' For a coupled target the stub goes left by length plus half the
                                ' radial width and up by 2*width + separation. The junction goes
                                ' up by width + separation, one target width less. With width 10
                                ' and separation 4, that is 24 for the stub and 14 for the
                                ' junction.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length + placedObject.radialStub.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 3)
                                Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale))
                                CreateJunction(junctionObject, junctionName, placedObject, targetPart, 3, 4, 1, 1, Frmmain.cursorNodePosition, node)
                            End If
                        End If
                    Case 3
                        ' Rotation 3 at node 3 checks neither part type nor orientation. Every
                        ' target gets the same junction placement.
                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length + placedObject.radialStub.width) * Frmmain.partScale / 10 / Frmmain.xScale)
                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 3)
                        Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 3, 2, 1, 4, Frmmain.cursorNodePosition, node)
                    Case 5
                        ' Rotation 5 tests the coupled type without any orientation check. A
                        ' non-coupled target gets the same X offsets as rotation 1, but neither
                        ' the stub nor the junction gets a Y offset.
                        If targetPart.partType <> Frmmain.Microstripcoupledd Then
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + placedObject.radialStub.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 3)
                            ' As at rotation 1, targetPart.length is the second argument. The
                            ' junction Y goes through the round trip with no offset instead of
                            ' using positionY directly.
                            Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.length, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY)))
                            CreateJunction(junctionObject, junctionName, placedObject, targetPart, 3, 4, 1, 2, Frmmain.cursorNodePosition, node)
                        Else
                            ' A coupled target raises both the stub and the junction by width +
                            ' separation, so unlike rotation 1 they share a Y. The junction lies
                            ' half a radial width right of the stub.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.length + placedObject.radialStub.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 3)
                            Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale))
                            CreateJunction(junctionObject, junctionName, placedObject, targetPart, 3, 4, 1, 2, Frmmain.cursorNodePosition, node)
                        End If
                    Case 7
                        ' Matching orientations link the parts directly, and both variants move
                        ' the stub left by the target's length. A coupled target raises it by
                        ' 3*width/2 + separation, any other by width/2, which with width 10 and
                        ' separation 4 is 19 versus 5.
                        If placedObject.part.orientationVertical = targetPart.orientationVertical Then
                            If targetPart.partType <> Frmmain.Microstripcoupledd Then
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 3)
                                AssignNodeNumbers(placedObject.part, targetPart, 3, 1, False)
                            Else
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (3 * targetPart.width / 2 + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 3)
                                AssignNodeNumbers(placedObject.part, targetPart, 3, 1, False)
                            End If
                        Else
                            ' Rotation 7 at node 3 moves X by 2*width + separation but places the
                            ' junction at width + separation. This leaves one target width between
                            ' them.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                            ' The Y offsets match rotation 3 at this node: the stub is raised by
                            ' length plus the full radial width, and the junction by the length
                            ' alone.
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length + placedObject.radialStub.width) * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 3)
                            Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                            ' The sixth argument is 2, as at rotation 3, while the eighth follows
                            ' this rotation.
                            CreateJunction(junctionObject, junctionName, placedObject, targetPart, 3, 2, 1, 3, Frmmain.cursorNodePosition, node)
                        End If
                End Select
            ' For node 4, the rotation 1 and rotation 5 junction cases move the stub right by half
            ' its radial width. The coupled variants also move it up by the separation term.
            Case 4
                ' At node 4, rotation 1 tests only the part type and rotation 7 tests nothing, so
                ' both always build a junction. Rotations 3 and 5 link the parts directly when
                ' orientations match.
                Select Case placedObject.part.rotation
                    Case 1
                        ' A non-coupled target raises the stub by the full targetPart.width, while
                        ' the junction keeps the target's Y through the round trip with no offset.
                        ' In X the stub moves half a radial width right and the junction a full
                        ' radial width right.
                        If targetPart.partType <> Frmmain.Microstripcoupledd Then
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 4)
                            Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY)))
                            CreateJunction(junctionObject, junctionName, placedObject, targetPart, 4, 3, 1, 1, Frmmain.cursorNodePosition, node)
                        Else
                            ' A coupled target raises the stub by 2*width + separation and the
                            ' junction by width + separation. With width 10 and separation 4 that
                            ' is 24 and 14, one target width apart.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 4)
                            Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale))
                            CreateJunction(junctionObject, junctionName, placedObject, targetPart, 4, 3, 1, 1, Frmmain.cursorNodePosition, node)
                        End If
                    Case 3
                        If placedObject.part.orientationVertical = targetPart.orientationVertical Then
                            If targetPart.partType <> Frmmain.Microstripcoupledd Then
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                ' This is the only place where half the target's length is used.
                                ' With length 30, the stub is raised by 15.
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 4)
                                AssignNodeNumbers(placedObject.part, targetPart, 4, 1, False)
                            Else
                                ' A coupled target keeps the target's X and raises the stub by
                                ' 3*width/2 + separation, which is 19 with width 10 and separation
                                ' 4.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (3 * targetPart.width / 2 + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 4)
                                AssignNodeNumbers(placedObject.part, targetPart, 4, 1, False)
                            End If
                        Else
                            ' With differing orientations the stub moves left by width +
                            ' separation and down by half the radial width. The junction shares
                            ' that X and goes down a full radial width. The Y offsets divide by
                            ' yScale, the X offsets by xScale.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.yScale)
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 4)
                            Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.yScale))
                            CreateJunction(junctionObject, junctionName, placedObject, targetPart, 4, 1, 1, 4, Frmmain.cursorNodePosition, node)
                        End If
                    Case 5
                        If placedObject.part.orientationVertical = targetPart.orientationVertical Then
                            ' For matching orientations at rotation 5, the separation offset is
                            ' applied without checking targetPart.partType.
                            placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (3 * targetPart.width / 2 + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                            ' Only X is offset here. With width 10 and separation 4 the stub moves
                            ' 19 to the left, and Y goes through the round trip unchanged.
                            placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                            SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 4)
                            AssignNodeNumbers(placedObject.part, targetPart, 4, 1, False)
                        Else
                            If targetPart.partType <> Frmmain.Microstripcoupledd Then
                                ' A non-coupled target puts the stub half a radial width right and
                                ' the junction a full radial width right, with neither moved in Y.
                                ' It also passes targetPart.length as the second
                                ' InitializeJunction argument.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 4)
                                Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.length, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY)))
                                CreateJunction(junctionObject, junctionName, placedObject, targetPart, 4, 3, 1, 2, Frmmain.cursorNodePosition, node)
                            Else
                                ' The coupled variant raises both the stub and the junction by
                                ' width + separation and passes targetPart.width instead of the
                                ' length.
                                placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 4)
                                Dim junctionName As String = InitializeJunction(junctionObject, placedObject.radialStub.width, targetPart.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale))
                                CreateJunction(junctionObject, junctionName, placedObject, targetPart, 4, 3, 1, 2, Frmmain.cursorNodePosition, node)
                            End If
                        End If
                    Case 7
                        ' Rotation 7 at node 4 has no orientation or type test. The stub goes left
                        ' by 2*width + separation and down by half the radial width. The junction
                        ' goes left by width + separation and down a full radial width, one target
                        ' width right of the stub and half a radial width below it.
                        placedObject.part.positionX = Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                        placedObject.part.positionY = Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + placedObject.radialStub.width / 2 * Frmmain.partScale / 10 / Frmmain.yScale)
                        SetCopperPourNodeFlags(placedObject.part, targetPart, 1, 4)
                        Dim junctionName As String = InitializeJunction(junctionObject, targetPart.width, placedObject.radialStub.width, Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale), Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + placedObject.radialStub.width * Frmmain.partScale / 10 / Frmmain.yScale))
                        CreateJunction(junctionObject, junctionName, placedObject, targetPart, 4, 1, 1, 3, Frmmain.cursorNodePosition, node)
                End Select
        End Select
    End Sub
End Module
End Namespace
