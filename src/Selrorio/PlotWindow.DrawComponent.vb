' Draws one board part in the plot window. It does this by switching on the part's type string,
' picking a pen and calling the matching drawing routine. In cursor mode it also passes the node
' positions that routine returns to saveCursorPosition, tagged "lumpedPlot" or "coupled". A
' subcircuit is drawn as its outline first, then each contained part is drawn through this same
' method, then crosses for any offset nodes. Every branch except the subcircuit one draws only
' while _picboxCursorEnabled is set. Option Compare Text makes the string Select Case tests on
' part type and RCL ignore letter case.
Option Compare Text
Imports System.Math
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.FileIO
Namespace Selrorio
Partial Public Class PlotWindow

    ''' <summary>
    ''' Draws one part and, for subcircuits, recurses into its children. fillFlag and copperPourFlag
    ''' are passed unchanged to every drawing routine. backroundFlag reaches only DrawFootPrint, and
    ''' is forced to False for subcircuit children. drawFlag is ByRef and passed down the recursion,
    ''' so all levels share the caller's variable. Calling this for a part type that matches no Case
    ''' draws nothing and returns normally.
    ''' </summary>
    Public Sub drawComponent(ByVal e As System.Windows.Forms.PaintEventArgs, ByRef part As partObjectClass, ByVal fillFlag As Boolean, ByVal copperPourFlag As Boolean, ByRef drawFlag As Boolean, ByVal backroundFlag As Boolean)
        Dim type As String
        Dim RCL As String
        Dim p As System.Drawing.Point
        ' lumpedPen is the fallback pen: a lumped part whose RCL matches none of the known kinds
        ' keeps it, and it is also written into drawColour.
        Dim A As System.Drawing.Pen = Frmmain.lumpedPen
        Dim cP As Frmmain.dPoints
        Dim qP As Frmmain.PointPair

        ' The whole dispatch keys on this one string, so a part that has the wrong partType is
        ' drawn with the wrong routine or not at all.
        type = part.part.partType
        Select Case type
            Case Frmmain.Subcircuitt
                ' Only elements 1 to 4 are filled from the shared collision nodes, matching the
                ' four node slots used elsewhere; element 0 is left unset.
                Dim localData(4) As Frmmain.nodeData, j As Integer
                Dim drawPart As partObjectClass
                localData(1) = Frmmain.collision.node(1)
                localData(2) = Frmmain.collision.node(2)
                localData(3) = Frmmain.collision.node(3)
                localData(4) = Frmmain.collision.node(4)
                ' The outline is painted before the children, so the child parts, painted later in
                ' the same Graphics, appear on top of it.
                DrawSubcircuit(part, localData, True)
                For j = 0 To part.multipleDevice.partArray.Count - 1
                    drawPart = CType(part.multipleDevice.partArray.Item(j), partObjectClass)
                    ' This overwrites each child's own selection flag with the parent's. Selecting
                    ' the subcircuit therefore draws every child with selectedPen, and deselecting
                    ' it clears any child selection.
                    drawPart.part.selectedpart = part.part.selectedpart
                    ' Children receive backroundFlag False whatever the caller passed. A child
                    ' that is itself a subcircuit recurses again, so nesting depth is limited only
                    ' by the data.
                    drawComponent(e, drawPart, fillFlag, copperPourFlag, drawFlag, False)
                Next j
                ' The four offset-node crosses are drawn last, above both outline and children,
                ' and each is tested on its own flag.
                If part.part.offsetNodePositionFlag1 = True Then
                    DrawCrossesBoardPosition(e, part.part.nodePosition1, part.part.nodeColour1)
                End If
                If part.part.offsetNodePositionFlag2 = True Then
                    DrawCrossesBoardPosition(e, part.part.nodePosition2, part.part.nodeColour2)
                End If
                If part.part.offsetNodePositionFlag3 = True Then
                    DrawCrossesBoardPosition(e, part.part.nodePosition3, part.part.nodeColour3)
                End If
                If part.part.offsetNodePositionFlag4 = True Then
                    DrawCrossesBoardPosition(e, part.part.nodePosition4, part.part.nodeColour4)
                End If

            Case Frmmain.Lumpedd
                ' Drawing and cursor capture for this type happen only while the picture box
                ' cursor is enabled; otherwise the part is skipped entirely for this paint.
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        RCL = part.part.RCL
                        ' Resistors and tolerance resistors share one pen. Any other RCL value
                        ' falls to Case Else and keeps lumpedPen from the declaration.
                        Select Case RCL
                            Case Resistorr, toleranceResistor
                                A = Frmmain.resistorPen
                            Case Capacitorr
                                A = Frmmain.capacitorPen
                            Case Inductorr
                                A = Frmmain.inductorPen
                            Case Else
                        End Select
                        ' drawColour is written only in the unselected path. While a part is
                        ' selected it therefore keeps the last unselected pen rather than
                        ' selectedPen.
                        part.part.drawColour = A
                    End If

                    ' Orientation picks the vertical or horizontal drawer. Both return the node
                    ' end points as dPoints, which are recorded only when the global cursor mode
                    ' equals modeCursor.
                    If part.part.orientationVertical Then
                        cP = DrawVerticalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, False, pic, True, "lumpedPlot", copperPourFlag)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                    Else
                        cP = DrawHorizontalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, False, pic, True, "lumpedPlot", copperPourFlag)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                    End If
                End If
            ' Straight microstrip follows the lumped path exactly, except that its unselected pen
            ' is always copperPen.
            Case Frmmain.Microstriplinee
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If

                    If part.part.orientationVertical Then
                        cP = DrawVerticalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, False, pic, True, "lumpedPlot", copperPourFlag)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                    Else
                        cP = DrawHorizontalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, False, pic, True, "lumpedPlot", copperPourFlag)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                    End If
                End If
            ' Wires use the same vertical or horizontal drawers as lumped parts, with wirePen when
            ' unselected.
            Case Frmmain.Wiree
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.wirePen
                        part.part.drawColour = A
                    End If

                    If part.part.orientationVertical Then
                        cP = DrawVerticalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, False, pic, True, "lumpedPlot", copperPourFlag)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                    Else
                        cP = DrawHorizontalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, False, pic, True, "lumpedPlot", copperPourFlag)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                    End If
                End If
            ' A coupled line is drawn as two parallel strips: the first at the part's stored
            ' position with node colours 1 and 2, the second shifted sideways with node colours 3
            ' and 4.
            Case Frmmain.Microstripcoupledd
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If
                    If part.part.orientationVertical Then
                        cP = DrawVerticalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, False, pic, True, "lumpedPlot", copperPourFlag)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                        ' The strip pitch is separation plus width, converted to mouse pixels. For
                        ' example, separation 2 and width 1 with partScale 10 and xScale 1 gives
                        ' (2+1)*10/10/1 = 3 pixels, so the second strip sits 3 pixels to the left.
                        Dim sep As Single = (part.part.separation + part.part.width) * Frmmain.partScale / 10 / Frmmain.xScale
                        Dim mpX As Single = convertBoardToMouseX(part.part.positionX)
                        ' The drawing routine reads its position from the part itself, so
                        ' positionX is shifted temporarily. Any code that reads the part between
                        ' this line and the restore below sees the shifted value.
                        part.part.positionX = MainForm.convertMouseToBoardPositionX(mpX - sep)
                        ' The second strip's end points are returned under the "coupled" tag, so
                        ' cursor capture can tell them apart from the first strip's "lumpedPlot"
                        ' points.
                        cP = DrawVerticalComponent(e, part.part, A, part.part.nodeColour3, part.part.nodeColour4, fillFlag, False, pic, True, "coupled", copperPourFlag)
                        ' The position is put back by converting the saved mouse coordinate back
                        ' to board units, not by reassigning the original board value.
                        part.part.positionX = MainForm.convertMouseToBoardPositionX(mpX)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "coupled")
                    Else
                        cP = DrawHorizontalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, False, pic, True, "lumpedPlot", copperPourFlag)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                        ' The horizontal case shifts in Y instead, by the same pitch formula,
                        ' which also divides by xScale.
                        Dim sep As Single = (part.part.separation + part.part.width) * Frmmain.partScale / 10 / Frmmain.xScale
                        Dim mpY As Single = convertBoardToMouseY(part.part.positionY)
                        ' As in the vertical case, the part is moved only for the second draw and
                        ' must be restored before returning.
                        part.part.positionY = MainForm.convertMouseToBoardPositionY(mpY - sep)
                        cP = DrawHorizontalComponent(e, part.part, A, part.part.nodeColour3, part.part.nodeColour4, fillFlag, False, pic, True, "coupled", copperPourFlag)
                        part.part.positionY = MainForm.convertMouseToBoardPositionY(mpY)
                        If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "coupled")
                    End If
                End If
            ' Open and closed terminations have no orientation branch; DrawOpen and DrawClosed
            ' receive the whole part and return its node points.
            Case Frmmain.Openn

                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If
                    cP = DrawOpen(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag)
                    If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                End If

            Case Frmmain.Closedd
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If
                    cP = DrawClosed(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag)
                    If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                End If

            ' Ports and labels share DrawPort; the Boolean argument, True here and False for
            ' labels, is the only difference between the two calls.
            Case Frmmain.Portt
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If
                    cP = DrawPort(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, True, fillFlag)
                    If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                End If

            Case Frmmain.Labell
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If
                    cP = DrawPort(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, False, fillFlag)
                    If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                End If

            ' A junction has four node colours and returns a PointPair. Segment A is recorded as
            ' "lumpedPlot" and segment B as "coupled", in that order, when in cursor mode.
            Case Frmmain.Junctionn
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If
                    qP = DrawJunction(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, part.part.nodeColour3, part.part.nodeColour4, fillFlag, copperPourFlag)
                    cP = qP.SegmentA
                    If Frmmain.cursorMode = modeCursor Then
                        saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                    End If
                    cP = qP.SegmentB
                    If Frmmain.cursorMode = modeCursor Then
                        saveCursorPosition(Frmmain.cursorNodePosition, cP, "coupled")
                    End If
                End If

            ' Antennas, ideal transformers and mutual inductors are drawn only as footprints. When
            ' footPrintFlag is false they get a pen assigned but nothing is drawn.
            Case Frmmain.Antennaa, Frmmain.IdealTransformerr, Frmmain.MutualInductorss
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.devicePen
                        part.part.drawColour = A
                    End If
                    If part.part.footPrintFlag Then
                        ' DrawFootPrint takes the whole partObjectClass and the up-facing device
                        ' image. Its two segments are recorded under the same tags as a
                        ' junction's.
                        qP = DrawFootPrint(e, part, A, part.part.nodeColour1, part.part.nodeColour2, part.part.nodeColour3, part.part.nodeColour4, fillFlag, True, MainForm.deviceImageUp, True, "lumpedPlot", copperPourFlag, backroundFlag)
                        If Frmmain.cursorMode = modeCursor Then
                            cP = qP.SegmentA
                            saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                            cP = qP.SegmentB
                            saveCursorPosition(Frmmain.cursorNodePosition, cP, "coupled")
                        End If
                    End If
                End If

                ' Leaves the method right after the footprint branch, which has the same effect as
                ' falling out of the Select.
                Return
            ' Devices draw as a footprint when the flag is set, and otherwise as an image chosen
            ' from their rotation.
            Case Frmmain.Devicee
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.devicePen
                        part.part.drawColour = A
                    End If
                    If part.part.footPrintFlag Then
                        qP = DrawFootPrint(e, part, A, part.part.nodeColour1, part.part.nodeColour2, part.part.nodeColour3, part.part.nodeColour4, fillFlag, True, MainForm.deviceImageUp, True, "lumpedPlot", copperPourFlag, backroundFlag)
                        If Frmmain.cursorMode = modeCursor Then
                            cP = qP.SegmentA
                            saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                            cP = qP.SegmentB
                            saveCursorPosition(Frmmain.cursorNodePosition, cP, "coupled")
                        End If

                        ' Stops here so that a device with a footprint is not also drawn by the
                        ' rotation-based image path below.
                        Exit Sub
                    End If

                    ' Rotations 1 and 5 draw vertically using the up and down images; 3 and 7 draw
                    ' horizontally using the right and left images. Any other rotation value draws
                    ' nothing and records no cursor points.
                    Select Case part.part.rotation
                        Case 1
                            cP = DrawVerticalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, True, MainForm.deviceImageUp, True, "lumpedPlot", copperPourFlag)
                            If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")

                        Case 3
                            cP = DrawHorizontalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, True, MainForm.deviceImageRight, True, "lumpedPlot", copperPourFlag)
                            If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")

                        Case 5
                            cP = DrawVerticalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, True, MainForm.deviceImageDown, True, "lumpedPlot", copperPourFlag)
                            If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")

                        Case 7
                            cP = DrawHorizontalComponent(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, True, MainForm.deviceImageLeft, True, "lumpedPlot", copperPourFlag)
                            If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")

                    End Select
                End If

            Case Frmmain.Radial_Stubb
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If

                    p.X = CInt(mouseXPos)
                    p.Y = CInt(mouseYPos)
                    ' All four rotation cases make the same call, so the rotation here only
                    ' decides whether the stub is drawn: values other than 1, 3, 5 or 7 skip it.
                    ' The stub reports a single node, coloured with nodeColour1.
                    Select Case part.part.rotation
                        Case 1
                            cP = part.radialStub.DrawRadialStub(e, part.part, A, part.part.nodeColour1, fillFlag, True, copperPourFlag)
                            If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")

                        Case 3
                            cP = part.radialStub.DrawRadialStub(e, part.part, A, part.part.nodeColour1, fillFlag, True, copperPourFlag)
                            If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")

                        Case 5
                            cP = part.radialStub.DrawRadialStub(e, part.part, A, part.part.nodeColour1, fillFlag, True, copperPourFlag)
                            If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")

                        Case 7
                            cP = part.radialStub.DrawRadialStub(e, part.part, A, part.part.nodeColour1, fillFlag, True, copperPourFlag)
                            If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")

                    End Select
                End If

            Case Frmmain.Viass
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If
                    ' DrawVia is called on the part's own vias object and receives the whole
                    ' partObjectClass rather than just its part data.
                    cP = part.vias.DrawVia(e, part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, True, copperPourFlag)
                    If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                End If
            ' Diagonal microstrip has a dedicated drawer with no orientation branch. It returns
            ' one set of node points, recorded as "lumpedPlot".
            Case Frmmain.DiagonalMicrostriplinee
                If _picboxCursorEnabled Then
                    If part.part.selectedpart Then
                        A = Frmmain.selectedPen
                    Else
                        A = Frmmain.copperPen
                        part.part.drawColour = A
                    End If

                    cP = DrawDiagonalLine(e, part.part, A, part.part.nodeColour1, part.part.nodeColour2, fillFlag, False, pic, True, copperPourFlag)
                    If Frmmain.cursorMode = modeCursor Then saveCursorPosition(Frmmain.cursorNodePosition, cP, "lumpedPlot")
                End If
        End Select
    End Sub


End Class
End Namespace
