' Snaps a newly added part against a node of a part already on the layout board. The new part's
' board position depends on which of its own nodes is joined (nodeInfo.currentpartNode, 1 or 2) to
' which node of the target (nodeInfo.partNode, 1 to 4), on both parts' orientations, on the
' target's type and, for radial stubs and terminal parts, on the target's rotation. Most
' coordinates are found in mouse space: the target's board coordinate goes through
' LayoutBoxMain.convertBoardToMouseX/Y, a part dimension scaled by partScale / 10 / xScale is
' added or subtracted, and MainForm.convertMouseToBoardPositionX/Y turns the sum back into board
' units. Each branch that places the part then calls SetCopperPourNodeFlags and either links the
' two parts directly with AssignNodeNumbers or builds a connecting junction with
' InitializeJunction followed by CreateJunction. Option Compare Text makes any String comparison
' in this file ignore case.
Option Compare Text

Imports Selrorio
Imports PartLayout.AppAccessors.Forms2

Namespace PartLayout
Partial Module PartPlacement
    ''' <summary>
    ''' Works by writing newPart.part.positionX and positionY in place and returns nothing; because
    ''' newPart is ByRef, the caller sees the moved part. targetPart is only read for placement.
    ''' junctionPart is handed to InitializeJunction and CreateJunction only in the branches that
    ''' need a connecting junction. The two indexes are passed through unchanged to the helper
    ''' calls. If currentpartNode is not 1 or 2, or partNode is not 1 to 4, no Case matches and the
    ''' part is neither moved nor linked.
    ''' </summary>
    Public Sub PlacePartAtNode(ByRef newPart As partObjectClass, ByRef targetPart As partClass, ByRef junctionPart As partObjectClass, ByRef nodeInfo As Frmmain.nodeData, ByVal newPartIndex As Integer, ByVal targetPartIndex As Integer)
        ' Holds the name returned by InitializeJunction. Each junction branch sets it and passes
        ' it straight to the following CreateJunction call. It is never read outside that pair.
        Dim junctionName As String
        ' Outer choice on which node of the new part is being attached. Only 1 and 2 have cases,
        ' and there is no Case Else.
        Select Case nodeInfo.currentpartNode
            Case 1
                ' Inner choice on which of the target's nodes is hit. Values 1 to 4 are handled;
                ' any other value places nothing.
                Select Case nodeInfo.partNode
                    Case 1
                        ' Open, closed, port and label targets are positioned from their
                        ' nodePosition1 point rather than only from their positionX/positionY
                        ' corner. VB's Or evaluates all four comparisons, not just until the first
                        ' match.
                        If (targetPart.partType = Frmmain.Openn Or targetPart.partType = Frmmain.Closedd Or targetPart.partType = Frmmain.Portt Or targetPart.partType = Frmmain.Labell) Then
                            ' Horizontal new part: X is pushed along by the part's own length, and
                            ' Y is centred on the target's node.
                            If (newPart.part.orientationVertical = False) Then
                                ' Pattern used throughout: convert the target X to mouse units,
                                ' add a dimension scaled by partScale / 10 / xScale, then convert
                                ' back to board units. For example, length 20 with partScale 10
                                ' and xScale 2 gives 20 * 10 / 10 / 2 = 10 mouse units added
                                ' before converting back.
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                If (targetPart.partType = Frmmain.Labell Or targetPart.partType = Frmmain.Portt Or targetPart.partType = Frmmain.Closedd Or targetPart.partType = Frmmain.Openn) Then
                                    ' Half the new part's width is added to the node's Y, so the
                                    ' new part's width straddles that node. For example, width 4
                                    ' with partScale 10 and xScale 1 gives 4 * 10 / 10 / 1 / 2 = 2
                                    ' mouse units.
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.nodePosition1.Y) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale / 2)

                                Else
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                End If
                                ' Called once both coordinates are final, as in every branch
                                ' below, and before the two parts are linked. Note that it takes
                                ' newPartIndex before targetPartIndex.
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                ' Direct link with no junction. The index order here (target
                                ' first, then new) is the reverse of SetCopperPourNodeFlags, and
                                ' the last argument is False in every call in this method.
                                AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                            Else
                                ' Vertical new part on a terminal target: the axes swap, so the
                                ' half-width centring moves to X, measured from nodePosition1.X.
                                If (targetPart.partType = Frmmain.Labell Or targetPart.partType = Frmmain.Portt Or targetPart.partType = Frmmain.Closedd Or targetPart.partType = Frmmain.Openn) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.nodePosition1.X) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                Else
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                End If
                                ' The full length of the new part is added to Y, which plays the
                                ' role that the X length shift had in the horizontal case.
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                            End If
                        Else
                            ' The target is not a terminal part, so placement now depends on both
                            ' parts' orientations.
                            If (newPart.part.orientationVertical = True) Then
                                If (targetPart.orientationVertical = True) Then
                                    ' Both parts are vertical and so in line. Only half the new
                                    ' width is added to X, and Y moves by the new part's length.
                                    ' They are joined directly.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                Else
                                    ' A vertical new part meeting a horizontal target needs a
                                    ' junction at the corner. Radial stubs are placed by rotation;
                                    ' only rotations 3 and 7 have cases, and other rotations leave
                                    ' the part where it was with no junction.
                                    If (targetPart.partType = Frmmain.Radial_Stubb) Then
                                        Select Case targetPart.rotation
                                            Case 3
                                                ' No offset is added, so the new X is the target X
                                                ' passed through both conversions.
                                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                                ' Y moves by the new length plus half the target
                                                ' width. For example, length 20, target width 6,
                                                ' partScale 10 and xScale 1 give (20 + 3) * 10 / 10
                                                ' / 1 = 23 mouse units.
                                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.length + targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)

                                                ' The junction takes the new part's X and the
                                                ' target's Y shifted by half the target width. In
                                                ' this branch the vertical new part's width is
                                                ' passed first and the target width second.
                                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale))
                                                ' Rotations 3 and 7 place the junction the same way.
                                                ' They differ only in the extra full-width X shift
                                                ' for rotation 7 and in the target-side number
                                                ' passed here (4 for rotation 3, 3 for rotation 7).
                                                ' The new-part side is 2 in both.
                                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)
                                            Case 7
                                                ' Rotation 7 also shifts X by the full new-part
                                                ' width; rotation 3 leaves it at the target X.
                                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.length + targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)

                                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale))
                                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)

                                        End Select
                                    Else
                                        ' A non-stub horizontal target: X steps back by the
                                        ' target's length and Y forward by the new part's length.
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        ' The junction Y is the target's raw board positionY, with
                                        ' no mouse-space conversion.
                                        junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, targetPart.positionY)
                                        CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)
                                    End If
                                End If
                            Else
                                ' The new part is horizontal. A horizontal target means the two
                                ' lie in line.
                                If (targetPart.orientationVertical = False) Then
                                    ' Even though the target is itself a junction, this branch
                                    ' still creates another junction through InitializeJunction
                                    ' and CreateJunction.
                                    If (targetPart.partType = Frmmain.Junctionn) Then
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        ' Unlike most branches, the junction point is computed
                                        ' directly in board units by subtracting target width and
                                        ' length times partScale, with no /10, xScale or mouse
                                        ' conversion.
                                        junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, targetPart.positionX - targetPart.width * Frmmain.partScale, targetPart.positionY - targetPart.length * Frmmain.partScale)
                                        CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)

                                    Else
                                        ' A horizontal non-junction target: X moves by the new
                                        ' length and Y by half the new width. The parts are linked
                                        ' directly.
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)

                                    End If
                                Else
                                    ' The new part is horizontal and the target vertical. Radial
                                    ' stubs are handled for rotations 1 and 5 only.
                                    If (targetPart.partType = Frmmain.Radial_Stubb) Then
                                        Select Case targetPart.rotation
                                            Case 1
                                                ' X moves by the new length plus half the stub's
                                                ' width, for example (20 + 6 / 2) * partScale / 10 /
                                                ' xScale. The two rotations differ only in Y:
                                                ' rotation 1 adds the full new width, rotation 5
                                                ' adds nothing.
                                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length + targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                                ' The junction sits at the stub X plus half its
                                                ' width, on the new part's Y, which was already
                                                ' computed on the previous line.
                                                junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale), newPart.part.positionY)
                                                ' The target-side number is 1 here and 2 for
                                                ' rotation 5; the new-part side is 4 in both.
                                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 1, newPartIndex, 4, Frmmain.cursorNodePosition, nodeInfo)
                                            Case 5
                                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.length + targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                                junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale), newPart.part.positionY)
                                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 2, newPartIndex, 4, Frmmain.cursorNodePosition, nodeInfo)
                                        End Select
                                    Else
                                        ' Other vertical targets: X moves by the new length and Y
                                        ' back by the target length.
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        ' The junction Y repeats the new part's Y expression, so
                                        ' the junction and the new part share a row.
                                        junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, targetPart.positionX, MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                                        CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 2, newPartIndex, 4, Frmmain.cursorNodePosition, nodeInfo)
                                    End If
                                End If
                            End If
                        End If
                    ' Target node 2, with the new part joined at its own node 1.
                    Case 2
                        ' A horizontal new part on a vertical target goes through a junction with
                        ' numbers 1 and 4.
                        If (newPart.part.orientationVertical = False) Then
                            If (targetPart.orientationVertical = True) Then
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                ' The junction uses the target's X and the new part's freshly set
                                ' Y. This only works because positionY was written on the line
                                ' above.
                                junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, targetPart.positionX, newPart.part.positionY)
                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 1, newPartIndex, 4, Frmmain.cursorNodePosition, nodeInfo)
                            Else
                                ' When the new part is itself a junction, no extra junction is
                                ' made. Its Y is offset by half its length minus half the target
                                ' width.
                                If (newPart.part.partType = Frmmain.Junctionn) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    ' For example, new length 8 and target width 4 give (4 - 2) =
                                    ' 2, scaled by partScale / 10 / xScale.
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.length / 2 - targetPart.width / 2) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                ElseIf (targetPart.partType = Frmmain.Junctionn) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)

                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, targetPart.positionX, newPart.part.positionY)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 1, newPartIndex, 4, Frmmain.cursorNodePosition, nodeInfo)
                                Else
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    ' Centres the new part's width on the target's width. For
                                    ' example, new width 6, target width 4, partScale 10 and
                                    ' xScale 1 give (6 - 4) * 10 / 10 / 1 / 2 = 1.
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width - targetPart.width) * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)

                                End If
                            End If
                        Else
                            ' The new part is vertical.
                            If (targetPart.orientationVertical = False) Then
                                If (targetPart.partType = Frmmain.Junctionn) Then
                                    ' Centres the widths along X, here subtracting target width
                                    ' from new width before halving.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.width - targetPart.width) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                ElseIf (newPart.part.partType = Frmmain.Junctionn) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    ' The new junction part is centred on the target's width by
                                    ' subtracting half of (target width - new length) from Y.
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width - newPart.part.length) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                Else
                                    ' A vertical new part on a horizontal non-junction target is
                                    ' joined through a junction with numbers 3 and 2.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    ' The junction takes the new part's X and the target's raw
                                    ' board Y.
                                    junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, targetPart.positionY)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)

                                End If
                            Else
                                ' Both parts are vertical: the widths are centred in X and Y moves
                                ' by the new length. They are linked directly.
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.width - targetPart.width) * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                            End If
                        End If
                    ' At target node 3 the new part's orientation is not tested. Placement depends
                    ' only on the target's orientation and type, and every branch builds a
                    ' junction.
                    Case 3
                        If (targetPart.orientationVertical = False) Then
                            ' Device, antenna, ideal transformer and mutual inductor targets share
                            ' one placement.
                            If (targetPart.partType = Frmmain.Devicee Or targetPart.partType = Frmmain.Antennaa Or targetPart.partType = Frmmain.IdealTransformerr Or targetPart.partType = Frmmain.MutualInductorss) Then
                                ' This placement and the junction-target branch below it compute
                                ' the same position and junction. They differ only in the number
                                ' pair given to CreateJunction: (2, 4) here and (4, 2) there.
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                ' The junction is sized with the target's length rather than its
                                ' width for these target types.
                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.length, newPart.part.positionX, targetPart.positionY)
                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 2, newPartIndex, 4, Frmmain.cursorNodePosition, nodeInfo)
                            ElseIf (targetPart.partType = Frmmain.Junctionn) Then
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.length, newPart.part.positionX, targetPart.positionY)
                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)
                            Else
                                ' Other horizontal targets: X steps back by the target length.
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                ' Y backs off by (target width + separation - new length). For
                                ' example, width 4, separation 2 and new length 3 give 3, times
                                ' partScale / 10 / xScale.
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation - newPart.part.length) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                ' The junction Y is computed in board units as target Y minus
                                ' (width + separation) * partScale, without the /10 or xScale
                                ' factors.
                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, targetPart.positionY - (targetPart.width + targetPart.separation) * Frmmain.partScale)
                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)
                            End If
                        Else
                            ' For a vertical target, junction targets use number 2 on the target
                            ' side, while other vertical targets use 4.
                            If (targetPart.partType = Frmmain.Junctionn) Then
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.length, newPart.part.positionX, targetPart.positionY)
                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 2, newPartIndex, 4, Frmmain.cursorNodePosition, nodeInfo)
                            Else
                                ' The target's width and separation, less the new part's length,
                                ' move X this time. Y steps back by the target length.
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + targetPart.separation - newPart.part.length) * Frmmain.partScale / 10 / Frmmain.xScale)
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                ' The junction X is placed one new-part length before the new
                                ' part's X, counted in board units as length * partScale.
                                junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, newPart.part.positionX - newPart.part.length * Frmmain.partScale, newPart.part.positionY)
                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)
                            End If
                        End If
                    ' Target node 4 with new node 1.
                    Case 4
                        If (newPart.part.orientationVertical = False) Then
                            If (targetPart.orientationVertical = False) Then
                                Select Case targetPart.partType
                                    ' Types not listed here and not Microstripcoupledd match no
                                    ' Case, so the new part is neither placed nor linked.
                                    Case Frmmain.Junctionn, Frmmain.Devicee, Frmmain.Antennaa, Frmmain.IdealTransformerr, Frmmain.MutualInductorss
                                        ' X moves by the new part's length, as in every arm of
                                        ' this horizontal-on-horizontal group.
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)

                                        If (targetPart.orientationVertical = True) Then
                                            newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width - targetPart.width) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        Else
                                            ' Centres the new part's width on the target's length.
                                            ' For example, new width 6 and target length 10 give
                                            ' (6 - 10) / 2 = -2, scaled by partScale / 10 /
                                            ' xScale.
                                            newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width - targetPart.length) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        End If


                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)

                                    ' A coupled microstrip target.
                                    Case Frmmain.Microstripcoupledd
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        ' Y is offset by half the new width minus (1.5 target
                                        ' widths + separation). For example, new width 4, target
                                        ' width 2 and separation 1 give 2 - (3 + 1) = -2, scaled
                                        ' by partScale / 10 / xScale.
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width / 2 - (3 * targetPart.width / 2 + targetPart.separation)) * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)

                                End Select
                            Else
                                ' A vertical coupled target meets the horizontal new part through
                                ' a junction with numbers 1 and 4.
                                If (targetPart.partType = Frmmain.Microstripcoupledd) Then
                                    ' X backs off by (target width + separation - new length), the
                                    ' same spacing used for coupled targets at node 3.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (targetPart.width + targetPart.separation - newPart.part.length) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)

                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    ' The junction X is one new length before the new part's X,
                                    ' and the junction Y is one new width past the target Y, both
                                    ' in board units.
                                    junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, newPart.part.positionX - newPart.part.length * Frmmain.partScale, targetPart.positionY + newPart.part.width * Frmmain.partScale)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 1, newPartIndex, 4, Frmmain.cursorNodePosition, nodeInfo)
                                Else
                                    ' Other vertical targets get a direct link, with X moved by
                                    ' the new length and the widths centred in Y.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    If targetPart.orientationVertical = True Then
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width - targetPart.length) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                    Else
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width - targetPart.width) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                    End If


                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)

                                End If
                            End If
                        Else
                            ' A vertical new part at target node 4 on a horizontal target. All
                            ' three groups below build a junction with numbers 3 and 2.
                            If (targetPart.orientationVertical = False) Then
                                If (targetPart.partType = Frmmain.Devicee Or targetPart.partType = Frmmain.Antennaa Or targetPart.partType = Frmmain.IdealTransformerr Or targetPart.partType = Frmmain.MutualInductorss) Then
                                    ' Device-like targets and junction targets compute identical
                                    ' positions and junctions here.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    ' The junction size uses the target's length, as at node 3.
                                    junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.length, newPart.part.positionX, targetPart.positionY)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)
                                ElseIf (targetPart.partType = Frmmain.Junctionn) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.length, newPart.part.positionX, targetPart.positionY)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)
                                Else
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    ' Y is pulled back by target width + separation - new length,
                                    ' matching the node 3 spacing for other horizontal targets.
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width + targetPart.separation - newPart.part.length) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    ' The junction Y is the target Y less (width + separation) *
                                    ' partScale, in board units.
                                    junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, targetPart.positionY - (targetPart.width + targetPart.separation) * Frmmain.partScale)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)
                                End If
                            Else
                                ' Both parts are vertical. A junction target still gets a
                                ' connecting junction.
                                If (targetPart.partType = Frmmain.Junctionn) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.length, newPart.part.positionX, targetPart.positionY)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 2, Frmmain.cursorNodePosition, nodeInfo)
                                Else
                                    ' Other vertical targets are linked directly. X is offset by
                                    ' (new width - 3 * target width) / 2 - separation; for
                                    ' example, new width 8, target width 2 and separation 1 give 1
                                    ' - 1 = 0.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + ((newPart.part.width - 3 * targetPart.width) / 2 - targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                End If
                            End If
                        End If
                End Select
            ' The new part is joined at its own node 2.
            Case 2
                Select Case nodeInfo.partNode
                    Case 1
                        ' Terminal targets are placed by rotation; only rotations 1, 3 and 5 have
                        ' cases. The new part is anchored exactly at the target's node-1 point
                        ' plus a half-width centring offset.
                        If (targetPart.partType = Frmmain.Openn Or targetPart.partType = Frmmain.Closedd Or targetPart.partType = Frmmain.Portt Or targetPart.partType = Frmmain.Labell) Then
                            Select Case targetPart.rotation
                                Case 1
                                    ' Rotations 1 and 3 give the same placement: X is the node X
                                    ' through both conversions, and Y is the node Y plus half the
                                    ' new width.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.nodePosition1.X))
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.nodePosition1.Y) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                Case 3
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.nodePosition1.X))
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.nodePosition1.Y) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                Case 5
                                    ' Rotation 5 is the only case that checks the new part's
                                    ' orientation. It puts the half-width offset on Y for a
                                    ' horizontal part and on X for a vertical one.
                                    If (newPart.part.orientationVertical = False) Then
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.nodePosition1.X))
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.nodePosition1.Y) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                    Else
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.nodePosition1.X) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.nodePosition1.Y))
                                    End If
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                            End Select
                        Else
                            ' A non-terminal target at node 1 with the new part's node 2.
                            If (newPart.part.orientationVertical = False) Then
                                If (targetPart.orientationVertical = True) Then
                                    ' A horizontal new part on a vertical radial stub: only
                                    ' rotations 1 and 5 have cases.
                                    If (targetPart.partType = Frmmain.Radial_Stubb) Then
                                        Select Case targetPart.rotation
                                            Case 1
                                                ' X moves back by half the stub's width, while the
                                                ' junction below sits half a width forward of the
                                                ' stub's X.
                                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                                junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale), newPart.part.positionY)
                                                ' The target-side number is 1 for rotation 1 and 2
                                                ' for rotation 5; the new-part side is 3 in both.
                                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 1, newPartIndex, 3, Frmmain.cursorNodePosition, nodeInfo)
                                            Case 5
                                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                                junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale), newPart.part.positionY)
                                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 2, newPartIndex, 3, Frmmain.cursorNodePosition, nodeInfo)
                                        End Select
                                    Else
                                        ' Other vertical targets: X backs off by the target width
                                        ' and Y by the target length, then a junction with numbers
                                        ' 2 and 3 is made.
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, targetPart.positionX, newPart.part.positionY)
                                        CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 2, newPartIndex, 3, Frmmain.cursorNodePosition, nodeInfo)
                                    End If
                                ElseIf (newPart.part.partType = Frmmain.Junctionn) Then
                                    If (targetPart.partType = Frmmain.Radial_Stubb) Then
                                        ' A radial stub target keeps the new part at the stub's X.
                                        ' Other targets step back one target length.
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.length - targetPart.width) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                    Else
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.length - targetPart.width) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                    End If
                                ElseIf (targetPart.partType = Frmmain.Radial_Stubb) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width - targetPart.width) * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                ElseIf (targetPart.partType = Frmmain.Junctionn) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, targetPart.positionX, targetPart.positionY - targetPart.length * Frmmain.partScale)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 2, newPartIndex, 3, Frmmain.cursorNodePosition, nodeInfo)
                                Else
                                    ' The default horizontal-on-horizontal case steps back one
                                    ' target length and centres the widths. No junction is made.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + (newPart.part.width - targetPart.width) * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                End If
                            Else
                                ' The new part is vertical.
                                If (targetPart.orientationVertical = False) Then
                                    ' Horizontal radial stubs are handled for rotations 3 and 7
                                    ' only.
                                    If (targetPart.partType = Frmmain.Radial_Stubb) Then
                                        Select Case targetPart.rotation
                                            Case 3
                                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX))
                                                ' Y moves back by half the stub width, while the
                                                ' junction Y below is half a width forward of the
                                                ' stub's Y.
                                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale))
                                                ' The target-side number is 4 for rotation 3 and 3
                                                ' for rotation 7; the new-part side is 1 in both.
                                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 1, Frmmain.cursorNodePosition, nodeInfo)
                                            Case 7
                                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + targetPart.width / 2 * Frmmain.partScale / 10 / Frmmain.xScale))
                                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 1, Frmmain.cursorNodePosition, nodeInfo)
                                        End Select
                                    ElseIf (targetPart.partType = Frmmain.Junctionn) Then
                                        ' In this branch and the next two, the Y offset is divided
                                        ' by Frmmain.yScale, while most other offsets in this
                                        ' method divide by xScale.
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.width - targetPart.width) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.yScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        ' A junction target is joined directly here: the widths
                                        ' are centred in X and Y backs off one target length.
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                    ElseIf (newPart.part.partType = Frmmain.Junctionn) Then
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        ' A new junction part is centred on the target's width
                                        ' through (target width - new length) / 2.
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.width - newPart.part.length) / 2 * Frmmain.partScale / 10 / Frmmain.yScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                    Else
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        ' Other horizontal targets step back one target length in
                                        ' X and one target width in Y, then get a junction with
                                        ' numbers 4 and 1.
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width * Frmmain.partScale / 10 / Frmmain.yScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        ' The junction uses the new part's X and the target's raw
                                        ' board Y.
                                        junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, targetPart.positionY)
                                        CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 1, Frmmain.cursorNodePosition, nodeInfo)
                                    End If
                                Else
                                    ' Both parts are vertical. A radial stub keeps the target Y;
                                    ' other targets back off one target length. Both centre the
                                    ' widths in X and link directly.
                                    If (targetPart.partType = Frmmain.Radial_Stubb) Then
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.width - targetPart.width) * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY))
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                    Else
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + (newPart.part.width - targetPart.width) * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                    End If
                                End If
                            End If
                        End If
                    ' With the new part's node 2 on target node 2, neither the target's type nor
                    ' its orientation is tested. Both branches build a junction.
                    Case 2
                        If (newPart.part.orientationVertical = True) Then
                            ' A vertical new part: X moves by the new width and Y back by the
                            ' target width.
                            newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                            newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                            ' The junction X repeats the new part's X expression. It is passed as
                            ' the fourth argument with the new width first.
                            junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale), targetPart.positionY)
                            CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 1, Frmmain.cursorNodePosition, nodeInfo)

                        Else
                            ' A horizontal new part: X backs off by the target width and Y moves
                            ' by the new width. The junction numbers are (1, 3), the mirror of (3,
                            ' 1) above.
                            newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                            newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                            junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, targetPart.positionX, newPart.part.positionY)
                            CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 1, newPartIndex, 3, Frmmain.cursorNodePosition, nodeInfo)
                        End If
                    ' Target node 3 with the new part's node 2.
                    Case 3
                        If (newPart.part.orientationVertical = False) Then
                            If (targetPart.orientationVertical = False) Then
                                Select Case targetPart.partType
                                    ' Types not listed here and not Microstripcoupledd match no
                                    ' Case and leave the part unplaced.
                                    Case Frmmain.Junctionn, Frmmain.Devicee, Frmmain.Antennaa, Frmmain.IdealTransformerr, Frmmain.MutualInductorss
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                        ' Centres the new width on the target length. For example,
                                        ' target length 10 and new width 4 give (10 - 4) / 2 = 3,
                                        ' subtracted after scaling by partScale / 10 / xScale.
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length - newPart.part.width) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                    Case Frmmain.Microstripcoupledd
                                        newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                        ' For a coupled target, Y backs off by ((3 * target width
                                        ' - new width) / 2 + separation). For example, target
                                        ' width 2, new width 4 and separation 1 give 1 + 1 = 2.
                                        newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - ((3 * targetPart.width - newPart.part.width) / 2 + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                        SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                        AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                End Select
                            Else
                                ' A vertical coupled target with a horizontal new part.
                                If (targetPart.partType = Frmmain.Microstripcoupledd) Then
                                    ' X backs off by two target widths plus the separation.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    ' The junction X is one target width past the new part's X in
                                    ' board units. The junction numbers are 2 and 3.
                                    junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, newPart.part.positionX + targetPart.width * Frmmain.partScale, newPart.part.positionY)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 2, newPartIndex, 3, Frmmain.cursorNodePosition, nodeInfo)
                                Else
                                    ' Other vertical targets get a direct link, with the same
                                    ' centring as the horizontal listed types above.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (targetPart.length - newPart.part.width) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                End If
                            End If
                        Else
                            If (targetPart.orientationVertical = False) Then
                                ' Unlike node 3 with the new part's node 1, Junctionn is grouped
                                ' here with the device-like types.
                                If (targetPart.partType = Frmmain.Devicee Or targetPart.partType = Frmmain.Antennaa Or targetPart.partType = Frmmain.Junctionn Or targetPart.partType = Frmmain.IdealTransformerr Or targetPart.partType = Frmmain.MutualInductorss) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    ' The junction Y is one target length past the new part's Y in
                                    ' board units, and the junction is sized by target length. The
                                    ' numbers are 4 and 1.
                                    junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.length, newPart.part.positionX, newPart.part.positionY + targetPart.length * Frmmain.partScale)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 1, Frmmain.cursorNodePosition, nodeInfo)

                                Else
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    ' Other horizontal targets: Y backs off by two target widths
                                    ' plus separation, and the junction is placed one target width
                                    ' past the new Y.
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, newPart.part.positionY + targetPart.width * Frmmain.partScale)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 1, Frmmain.cursorNodePosition, nodeInfo)
                                End If
                            Else
                                ' Both parts are vertical. A junction target gets an added
                                ' junction, placed as in the horizontal device-like case.
                                If (targetPart.partType = Frmmain.Junctionn) Then
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.length, newPart.part.positionX, newPart.part.positionY + targetPart.length * Frmmain.partScale)
                                    CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 4, newPartIndex, 1, Frmmain.cursorNodePosition, nodeInfo)

                                Else
                                    ' Other vertical targets use the same X offset as the node-4
                                    ' vertical case earlier: (new width - 3 * target width) / 2 -
                                    ' separation. Y steps back one target length and the parts are
                                    ' linked directly.
                                    newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + ((newPart.part.width - 3 * targetPart.width) / 2 - targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                    newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                    SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                    AssignNodeNumbers(newPart.part, targetPart, targetPartIndex, newPartIndex, False)
                                End If
                            End If
                        End If
                    ' At target node 4 with the new part's node 2, the target's orientation is not
                    ' tested and every branch builds a junction.
                    Case 4
                        If newPart.part.orientationVertical = False Then
                            ' A horizontal new part: X backs off by two target widths plus
                            ' separation, and Y moves by the new width. The junction is placed one
                            ' target width past the new X, with numbers 1 and 3.
                            newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                            newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                            SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                            junctionName = InitializeJunction(junctionPart, targetPart.width, newPart.part.width, newPart.part.positionX + targetPart.width * Frmmain.partScale, newPart.part.positionY)
                            CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 1, newPartIndex, 3, Frmmain.cursorNodePosition, nodeInfo)

                        Else
                            ' A vertical new part on device-like or junction targets: X moves by
                            ' the new width and Y backs off one target length. The junction is
                            ' sized by target length.
                            If (targetPart.partType = Frmmain.Devicee Or targetPart.partType = Frmmain.Antennaa Or targetPart.partType = Frmmain.Junctionn Or targetPart.partType = Frmmain.IdealTransformerr Or targetPart.partType = Frmmain.MutualInductorss) Then
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.length, newPart.part.positionX, newPart.part.positionY + targetPart.length * Frmmain.partScale)
                                ' The junction numbers are 3 and 1, the mirror of the (1, 3) pair
                                ' in the horizontal branch.
                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 1, Frmmain.cursorNodePosition, nodeInfo)

                            Else
                                newPart.part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) + newPart.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                                ' Other targets: Y backs off by two target widths plus separation.
                                ' The junction Y is one target width past the new Y, with the same
                                ' 3 and 1 pair.
                                newPart.part.positionY = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - (2 * targetPart.width + targetPart.separation) * Frmmain.partScale / 10 / Frmmain.xScale)
                                SetCopperPourNodeFlags(newPart.part, targetPart, newPartIndex, targetPartIndex)
                                junctionName = InitializeJunction(junctionPart, newPart.part.width, targetPart.width, newPart.part.positionX, newPart.part.positionY + targetPart.width * Frmmain.partScale)
                                CreateJunction(junctionPart, junctionName, newPart, targetPart, targetPartIndex, 3, newPartIndex, 1, Frmmain.cursorNodePosition, nodeInfo)

                            End If
                        End If
                End Select
        End Select
    End Sub

End Module

End Namespace
