' Sizes and draws junction parts on the plot. ReturnJunctionRectangle walks
' Frmmain.boardComponentsTop and finds the other parts that share a node with the junction. It
' keeps a narrowed width for each junction node slot and resizes a given rectangle when three
' slots match. DrawJunction has Frmmain.partPosition place the junction, fills or outlines it
' according to the joint count it reports, and draws a cross at each flagged node. It returns
' those node positions in board coordinates and copies them, with outline and label data, into the
' part through the shared MainForm.drawImage. Option Compare Text makes string comparisons in the
' file ignore case.
Option Compare Text

Imports PartLayout.AppAccessors.Forms2.MainForm

Namespace Selrorio
Partial Public Class PlotWindow

    ''' <summary>
    ''' Slots 0 to 3 of width, portNumberCheck and nodeEqualFlag stand for the junction's node1 to
    ''' node4, and a slot is set when another qualifying part shares that node. rect is the starting
    ''' outline, and dividing by FScale then multiplying by scale turns a board width into drawing
    ''' units. Unless three slots match in one of the patterns tested near the end, rect comes back
    ''' unchanged.
    ''' </summary>
    Public Function ReturnJunctionRectangle(ByVal junctionPart As partClass, ByVal rect As RectangleF, ByVal FScale As Single, ByVal scale As Single) As RectangleF
        Dim nodeEqualFlag(3) As Boolean
        Dim breakFlag As Boolean
        Dim width(3), lumpedWidth As Single
        Dim portNumberCheck(3) As Integer
        Dim nodeOccurrence(3), nodeCount, n As Integer
        Dim partHeight As Single
        Dim lumpedPrecidence As Boolean
        Dim partFound As Boolean
        Dim junctionRectangle As RectangleF
        ' breakFlag carries the port loop's early exit out to the outer loop. nodeCount counts
        ' matches rather than distinct slots, so two neighbours on node1 count twice.
        breakFlag = False
        nodeCount = 0
        partFound = False
        ' Only parts in Frmmain.boardComponentsTop are searched, and the junction itself is
        ' skipped by comparing partNumber.
        For Each P As partObjectClass In Frmmain.boardComponentsTop
            If P.part.partNumber <> junctionPart.partNumber Then
                ' Select Case False with Case False always matches, so the block runs for every
                ' other part and only groups the body.
                Select Case False
                    Case False
                        ' Node numbers go into an array so the port loop can index them.
                        ' numberOfPorts must not exceed 4, because nodeOccurrence has four
                        ' entries, and a node of 0 is skipped as unconnected.
                        nodeOccurrence(0) = P.part.node1
                        nodeOccurrence(1) = P.part.node2
                        nodeOccurrence(2) = P.part.node3
                        nodeOccurrence(3) = P.part.node4
                        For n = 0 To P.part.numberOfPorts - 1
                            If nodeOccurrence(n) <> 0 Then
                                ' The ElseIf chain gives a neighbour node only to the first
                                ' junction node it equals, so if node1 and node2 share a number,
                                ' only slot 0 is set. A later match on the same slot overwrites
                                ' its width, so each slot holds the last neighbour's value.
                                If junctionPart.node1 = nodeOccurrence(n) Then
                                    ' Parts whose partType equals any of the nine listed Frmmain
                                    ' constants are not counted, so they neither set a slot nor
                                    ' add to nodeCount.
                                    If Not (P.part.partType = Frmmain.Portt Or P.part.partType = Frmmain.Openn Or P.part.partType = Frmmain.Closedd Or P.part.partType = Frmmain.DiagonalMicrostriplinee Or P.part.partType = Frmmain.Subcircuitt Or P.part.partType = Frmmain.Devicee Or P.part.partType = Frmmain.Antennaa Or P.part.partType = Frmmain.IdealTransformerr Or P.part.partType = Frmmain.MutualInductorss) Then
                                        ' The slot width is the narrower of the junction and the
                                        ' neighbour: a junction of 1.2 and a neighbour of 0.8 give
                                        ' 0.8.
                                        If junctionPart.width < P.part.width Then
                                            width(0) = junctionPart.width
                                        Else
                                            width(0) = P.part.width
                                        End If

                                        ' A radial stub keeps its width in mm, so it is compared
                                        ' in metres, divided by 1000: 500 becomes 0.5.
                                        If P.part.partType = Frmmain.Radial_Stubb Then
                                            ' This replaces the plain comparison above. A junction
                                            ' width of 0.3 against a stub width of 500 gives
                                            ' Math.Min(0.3, 0.5) = 0.3.
                                            width(0) = Math.Min(junctionPart.width, P.part.width / 1000)
                                        End If

                                        ' partHeight keeps the width of the first qualifying
                                        ' neighbour found in the whole search, whichever slot it
                                        ' landed in.
                                        If partFound = False Then
                                            partHeight = width(0)
                                            partFound = True
                                        End If

                                        nodeCount += 1
                                        portNumberCheck(0) = 1
                                        nodeEqualFlag(0) = True

                                        ' A lumped neighbour's raw width is kept, not the narrowed
                                        ' value, and with several lumped neighbours the last one
                                        ' wins.
                                        If P.part.partType = Frmmain.Lumpedd Then
                                            lumpedPrecidence = True
                                            lumpedWidth = P.part.width
                                        End If
                                    End If
                                ElseIf junctionPart.node2 = nodeOccurrence(n) Then
                                    If Not (P.part.partType = Frmmain.Portt Or P.part.partType = Frmmain.Openn Or P.part.partType = Frmmain.Closedd Or P.part.partType = Frmmain.DiagonalMicrostriplinee Or P.part.partType = Frmmain.Subcircuitt Or P.part.partType = Frmmain.Devicee Or P.part.partType = Frmmain.Antennaa Or P.part.partType = Frmmain.IdealTransformerr Or P.part.partType = Frmmain.MutualInductorss) Then
                                        If junctionPart.width < P.part.width Then
                                            width(1) = junctionPart.width
                                        Else
                                            width(1) = P.part.width
                                        End If

                                        If P.part.partType = Frmmain.Radial_Stubb Then
                                            width(1) = Math.Min(junctionPart.width, P.part.width / 1000)
                                        End If

                                        If partFound = False Then
                                            partHeight = width(1)
                                            partFound = True
                                        End If

                                        nodeCount += 1
                                        portNumberCheck(1) = 1
                                        nodeEqualFlag(1) = True

                                        If P.part.partType = Frmmain.Lumpedd Then
                                            lumpedPrecidence = True
                                            lumpedWidth = P.part.width
                                        End If
                                    End If
                                ElseIf junctionPart.node3 = nodeOccurrence(n) Then
                                    If Not (P.part.partType = Frmmain.Portt Or P.part.partType = Frmmain.Openn Or P.part.partType = Frmmain.Closedd Or P.part.partType = Frmmain.DiagonalMicrostriplinee Or P.part.partType = Frmmain.Subcircuitt Or P.part.partType = Frmmain.Devicee Or P.part.partType = Frmmain.Antennaa Or P.part.partType = Frmmain.IdealTransformerr Or P.part.partType = Frmmain.MutualInductorss) Then
                                        If junctionPart.width < P.part.width Then
                                            width(2) = junctionPart.width
                                        Else
                                            width(2) = P.part.width
                                        End If

                                        If P.part.partType = Frmmain.Radial_Stubb Then
                                            width(2) = Math.Min(junctionPart.width, P.part.width / 1000)
                                        End If

                                        If partFound = False Then
                                            partFound = True
                                            partHeight = width(2)
                                        End If

                                        nodeCount += 1
                                        portNumberCheck(2) = 1
                                        nodeEqualFlag(2) = True

                                        If P.part.partType = Frmmain.Lumpedd Then
                                            lumpedPrecidence = True
                                            lumpedWidth = P.part.width
                                        End If
                                    End If
                                ElseIf junctionPart.node4 = nodeOccurrence(n) Then
                                    If Not (P.part.partType = Frmmain.Portt Or P.part.partType = Frmmain.Openn Or P.part.partType = Frmmain.Closedd Or P.part.partType = Frmmain.DiagonalMicrostriplinee Or P.part.partType = Frmmain.Subcircuitt Or P.part.partType = Frmmain.Devicee Or P.part.partType = Frmmain.Antennaa Or P.part.partType = Frmmain.IdealTransformerr Or P.part.partType = Frmmain.MutualInductorss) Then
                                        If junctionPart.width < P.part.width Then
                                            width(3) = junctionPart.width
                                        Else
                                            width(3) = P.part.width
                                        End If

                                        If P.part.partType = Frmmain.Radial_Stubb Then
                                            width(3) = Math.Min(junctionPart.width, P.part.width / 1000)
                                        End If

                                        If partFound = False Then
                                            partFound = True
                                            partHeight = width(3)
                                        End If

                                        nodeCount += 1
                                        portNumberCheck(3) = 1
                                        nodeEqualFlag(3) = True

                                        If P.part.partType = Frmmain.Lumpedd Then
                                            lumpedPrecidence = True
                                            lumpedWidth = P.part.width
                                        End If
                                    End If
                                End If

                                'if all three ports, that are not port, open or close circuited have been found then exit the search
                                If nodeCount = 3 Then
                                    ' Exit For leaves only the port loop. breakFlag then ends the
                                    ' outer For Each just below.
                                    breakFlag = True
                                    Exit For
                                End If
                            End If
                        Next
                End Select

                If breakFlag = True Then
                    Exit For
                End If
            End If
        Next

        ' if lumped part attached assign its width as junction height
        If lumpedPrecidence = True Then
            ' This overrides the first-neighbour value held in partHeight with the lumped width.
            partHeight = lumpedWidth
        End If


        ' RectangleF is a structure, so this is a copy, and rect keeps its original edges for the
        ' alignment below.
        junctionRectangle = rect

        ' if ports 3 and 4 (3,4 as these are needed for the drawing function) are missing determine which port is missing a test if performed (in the following section) in order of ports 4,2,3,1 (as highest ports have priority in drawing)
        ' if port is present draw junction rectangle
        If portNumberCheck(0) = 1 And portNumberCheck(1) = 1 Then
            ' partFound and nodeEqualFlag(0) are both True whenever slot 0 is set, so the width
            ' becomes the mean of width(0) and width(1). For example, 1.0 and 0.6 give 0.8, then
            ' 0.8 / FScale * scale. Height, X and Y stay as in rect.
            If portNumberCheck(2) = 1 Then
                If partFound = False Then
                    junctionRectangle.Width = ReturnJunctionHeight(width(0), width(1), width(2), junctionPart.length, junctionPart.junctionHeight) / FScale * scale
                ElseIf nodeEqualFlag(0) Then
                    junctionRectangle.Width = ((width(1) + width(0)) / 2) / FScale * scale
                ElseIf nodeEqualFlag(1) Then
                    junctionRectangle.Width = ((partHeight + width(1)) / 2) / FScale * scale
                End If
            ElseIf portNumberCheck(3) = 1 Then
                If partFound = False Then
                    junctionRectangle.Width = ReturnJunctionHeight(width(0), width(1), width(3), junctionPart.length, junctionPart.junctionHeight) / FScale * scale
                ElseIf nodeEqualFlag(0) Then
                    junctionRectangle.Width = ((width(1) + width(0)) / 2) / FScale * scale
                ElseIf nodeEqualFlag(1) Then
                    junctionRectangle.Width = ((partHeight + width(1)) / 2) / FScale * scale
                End If
                ' When slot 3 rather than slot 2 is the third match, X moves so the right edge
                ' stays where rect's was. rect.X 10, rect.Width 20 and a new width of 6 give X =
                ' 24.
                junctionRectangle.X = rect.X + (rect.Width - junctionRectangle.Width)
            End If
        ElseIf portNumberCheck(2) = 1 And portNumberCheck(3) = 1 Then
            ' This is reached only when slots 0 and 1 are not both set. The height becomes the
            ' mean of width(2) and width(3), with slot 0 or slot 1 as the third match.
            If portNumberCheck(0) = 1 Then
                If partFound = False Then
                    junctionRectangle.Height = ReturnJunctionHeight(width(2), width(3), width(0), junctionPart.length, junctionPart.junctionHeight) / FScale * scale
                ElseIf nodeEqualFlag(2) Then
                    junctionRectangle.Height = ((width(3) + width(2)) / 2) / FScale * scale
                ElseIf nodeEqualFlag(3) Then
                    junctionRectangle.Height = ((partHeight + width(3)) / 2) / FScale * scale
                End If
            ElseIf portNumberCheck(1) = 1 Then
                If partFound = False Then
                    junctionRectangle.Height = ReturnJunctionHeight(width(2), width(3), width(1), junctionPart.length, junctionPart.junctionHeight) / FScale * scale
                ElseIf nodeEqualFlag(2) Then
                    junctionRectangle.Height = ((width(3) + width(2)) / 2) / FScale * scale
                ElseIf nodeEqualFlag(3) Then
                    junctionRectangle.Height = ((partHeight + width(3)) / 2) / FScale * scale
                End If
                ' With slot 1 as the third match, Y moves so the bottom edge stays at rect's
                ' bottom. rect.Y 5, rect.Height 12 and a new height of 4 give Y = 13.
                junctionRectangle.Y = rect.Y + (rect.Height - junctionRectangle.Height)
            End If
        End If

        Return junctionRectangle
    End Function

    ''' <summary>
    ''' Draws part where Frmmain.partPosition places it and returns the board positions of its
    ''' nodes: SegmentA holds node1 and node2, and SegmentB holds node3 and node4. fillFlag chooses
    ''' a filled shape or an outline, copperPourFlag chooses the board-coloured polygon over the
    ''' part-coloured shape, and the x1 to x4 pens colour the node crosses. part is ByRef and
    ''' receives its node positions and draw data.
    ''' </summary>
    Public Function DrawJunction(ByVal e As PaintEventArgs, ByRef part As partClass, ByVal partColour As Pen, ByVal x1Colour As Pen, ByVal x2Colour As Pen, ByVal x3Colour As Pen, ByVal x4Colour As Pen, ByVal fillFlag As Boolean, ByRef copperPourFlag As Boolean) As Frmmain.PointPair
        Dim rectP As Frmmain.PointPair
        Dim s As SolidBrush
        Dim Pen As Pen
        Dim n As Integer
        Dim p As PointF
        Dim c(0 To 2) As PointF
        Dim lx, ly As Single
        Dim m As String
        Dim cross As Single            ' size of connecting crosses
        Dim scale As Single            ' scale factor for the individual part
        Dim points(0 To 3) As System.Drawing.PointF

        ' s fills shapes in the part colour and is later stored into drawImage.brush.
        s = New SolidBrush(partColour.Color)
        Pen = New Pen(Frmmain.boardBrush.Color)
        ' cross is half the cross size, so each diagonal spans connectingCrosses in both X and Y.
        ' scale is partScale divided by 10.
        cross = Frmmain.connectingCrosses / 2
        scale = Frmmain.partScale / 10
        ' Placement is requested before partRect, numberOfJoints, rect3Port, points and p1 to p3
        ' are read from partPosition, so all those reads follow this call.
        Frmmain.partPosition.GetJunctionComponentPosition(part)

        'copy position coordinates of junction
        _partRect = Frmmain.partPosition.partRect
        n = Frmmain.partPosition.numberOfJoints

        Dim junction3PortPart As RectangleF
        junction3PortPart = Frmmain.partPosition.rect3Port

        ' The joint count is stored on the part and selects the fill shape below.
        part.junctionConnections = n

        points = Frmmain.partPosition.points

        If fillFlag Then
            ' With 0 or 1 joints, only an outline is drawn. With 3, rect3Port is filled inside the
            ' outline; with 4, the whole outline is filled; with 2, the triangle p1, p2, p3 is
            ' filled. When copper pour is on, counts 2 to 4 fill the points polygon with the board
            ' brush instead, and any other count draws nothing.
            Select Case part.junctionConnections
                Case 0, 1
                    e.Graphics.DrawRectangle(Frmmain.partOutLineColour, _partRect.X, _partRect.Y, _partRect.Width, _partRect.Height)
                Case 3
                    ' if 3 port
                    If copperPourFlag Then

                        e.Graphics.FillPolygon(Frmmain.boardBrush, points)
                        'coppered region 

                    Else
                        e.Graphics.DrawRectangle(Frmmain.partOutLineColour, _partRect.X, _partRect.Y, _partRect.Width, _partRect.Height)
                        e.Graphics.FillRectangle(s, junction3PortPart)
                    End If
                Case 4
                    If copperPourFlag Then
                        e.Graphics.FillPolygon(Frmmain.boardBrush, points)
                        'coppered region
                    Else
                        e.Graphics.FillRectangle(s, _partRect)
                    End If
                Case 2
                    ' if two port
                    Dim tri() As PointF
                    tri = {Frmmain.partPosition.p1, Frmmain.partPosition.p2, Frmmain.partPosition.p3}

                    If copperPourFlag Then
                        e.Graphics.FillPolygon(Frmmain.boardBrush, points)
                        'coppered region
                    Else
                        e.Graphics.DrawRectangle(partColour, _partRect.X, _partRect.Y, _partRect.Width, _partRect.Height)
                        e.Graphics.FillPolygon(s, tri)
                    End If
                Case Else
            End Select
        Else
            e.Graphics.DrawRectangle(Frmmain.partOutLineColour, _partRect.X, _partRect.Y, _partRect.Width, _partRect.Height)
        End If

        ' calculate location lines from the outline to the part number
        lx = _partRect.X + ((part.width / Frmmain.xScale) * scale) / 2

        ' upper x1 line to junction from the part number
        c(0).X = lx - cross
        ' Node1's cross sits on the top edge, centred across it, because lx is X plus half the
        ' scaled width (width / xScale * scale / 2). Each cross is two diagonals, and this first
        ' one runs from top-left to bottom-right.
        c(0).Y = _partRect.Y - cross
        c(1).X = lx + cross
        c(1).Y = _partRect.Y + cross

        If part.offsetNodePositionFlag1 = True Then
            e.Graphics.DrawLine(x1Colour, c(0), c(1))
            ' A node position goes into rectP only when that node's offset flag is set, converted
            ' from screen to board coordinates. Otherwise the fields keep their initial values.
            rectP.SegmentA.pointA.X = MainForm.convertMouseToBoardPositionX(lx)
            rectP.SegmentA.pointA.Y = MainForm.convertMouseToBoardPositionY(_partRect.Y)
        End If

        ' This is the second diagonal of node1's cross, from bottom-left to top-right;
        ' connectingCrosses / 2 is the same value as cross.
        c(0).X = lx - Frmmain.connectingCrosses / 2
        c(0).Y = _partRect.Y + Frmmain.connectingCrosses / 2
        c(1).X = lx + Frmmain.connectingCrosses / 2
        c(1).Y = _partRect.Y - Frmmain.connectingCrosses / 2

        If part.offsetNodePositionFlag1 = True Then
            e.Graphics.DrawLine(x1Colour, c(0), c(1))
        End If

        ' lower x2 line from junction to the part number
        ly = _partRect.Y + ((part.length / Frmmain.yScale) * scale)

        ' Node2's cross is on the bottom edge, length / yScale * scale below the top. Its X values
        ' are reused from node1, so lx must not change between these blocks.
        c(0).Y = ly - cross
        c(1).Y = ly + cross

        If part.offsetNodePositionFlag2 = True Then
            e.Graphics.DrawLine(x2Colour, c(0), c(1))
            rectP.SegmentA.pointB.X = MainForm.convertMouseToBoardPositionX(lx)
            rectP.SegmentA.pointB.Y = MainForm.convertMouseToBoardPositionY(ly)
        End If

        c(0).Y = ly + cross
        c(1).Y = ly - cross

        If part.offsetNodePositionFlag2 = True Then
            e.Graphics.DrawLine(x2Colour, c(0), c(1))
        End If

        ' draw the part number
        p.X = lx - 4
        ' The label sits at mid-height, moved 4 left and 8 up from the centre line.
        ' viewPartNumbersFlag False shows partTypeNumber, and True shows partNumber.
        p.Y = _partRect.Y + ((part.length / Frmmain.yScale) * scale) / 2 - 8
        If Frmmain.viewPartNumbersFlag = False Then
            m = part.partTypeNumber
        Else
            m = part.partNumber
        End If
        e.Graphics.DrawString(m, _labelFont, Drawing.Brushes.Black, p)

        ' calculate location lines from the outline to the part number
        ly = _partRect.Y + ((part.length / Frmmain.yScale) * scale) / 2

        ' Node3's cross sits on the left edge at mid-height, using the ly just recomputed.
        c(0).X = _partRect.X - Frmmain.connectingCrosses / 2
        c(0).Y = ly - cross
        c(1).X = _partRect.X + cross
        c(1).Y = ly + Frmmain.connectingCrosses / 2

        ' lower x3 line from junction to the part number

        If part.offsetNodePositionFlag3 = True Then
            e.Graphics.DrawLine(x3Colour, c(0), c(1))
            rectP.SegmentB.pointA.X = MainForm.convertMouseToBoardPositionX(_partRect.X)
            rectP.SegmentB.pointA.Y = MainForm.convertMouseToBoardPositionY(ly)
        End If

        c(0).X = _partRect.X + cross
        c(0).Y = ly - cross
        c(1).X = _partRect.X - cross
        c(1).Y = ly + cross

        If part.offsetNodePositionFlag3 = True Then
            e.Graphics.DrawLine(x3Colour, c(0), c(1))
        End If

        ' Node4's cross is on the right edge, since lx now adds the full scaled width. Its first
        ' diagonal reuses the Y values left by node3's second diagonal, ly - cross and ly + cross,
        ' so those lines must run before it.
        lx = _partRect.X + ((part.width / Frmmain.xScale) * scale)

        ' upper x4 line from junction to the part number
        c(0).X = lx - cross
        c(1).X = lx + cross

        If part.offsetNodePositionFlag4 = True Then
            e.Graphics.DrawLine(x4Colour, c(0), c(1))
            rectP.SegmentB.pointB.X = MainForm.convertMouseToBoardPositionX(lx)
            rectP.SegmentB.pointB.Y = MainForm.convertMouseToBoardPositionY(ly)
        End If

        c(0).Y = ly + cross
        c(1).Y = ly - cross

        If part.offsetNodePositionFlag4 = True Then
            e.Graphics.DrawLine(x4Colour, c(0), c(1))
        End If

        ' drawImage is shared through MainForm. It is filled here and then copied back into part,
        ' so the part keeps a record of how it was drawn.
        MainForm.drawImage.position.X = part.positionX
        MainForm.drawImage.position.Y = part.positionY
        MainForm.drawImage.rectangle1 = _partRect
        MainForm.drawImage.fillFlag = fillFlag
        MainForm.drawImage.colour = partColour
        MainForm.drawImage.brush = s
        MainForm.drawImage.nodePosition1 = rectP.SegmentA.pointA
        MainForm.drawImage.nodePosition2 = rectP.SegmentA.pointB
        MainForm.drawImage.nodePosition3 = rectP.SegmentB.pointA
        MainForm.drawImage.nodePosition4 = rectP.SegmentB.pointB
        MainForm.drawImage.nodeColour1 = x1Colour
        MainForm.drawImage.nodeColour2 = x2Colour
        MainForm.drawImage.nodeColour3 = x3Colour
        MainForm.drawImage.nodeColour4 = x4Colour
        ' stringPosition1 takes c(0) as the last cross left it, at lx - cross and ly + cross, not
        ' the label point p.
        MainForm.drawImage.stringPosition1.X = c(0).X
        MainForm.drawImage.stringPosition1.Y = c(0).Y

        MainForm.drawImage.drawString = part.partTypeNumber
        MainForm.drawImage.stringColour = Brushes.White

        ' positionX and positionY pass unchanged through drawImage and back.
        part.positionX = MainForm.drawImage.position.X
        part.positionY = MainForm.drawImage.position.Y
        part.nodePosition1 = MainForm.drawImage.nodePosition1
        part.nodePosition2 = MainForm.drawImage.nodePosition2
        part.nodePosition3 = MainForm.drawImage.nodePosition3
        part.nodePosition4 = MainForm.drawImage.nodePosition4

        part.drawPosition1 = MainForm.drawImage.rectangle1
        ' rectangle2 and stringPosition2 are not set in this method, so part gets whatever
        ' drawImage already held.
        part.drawPosition2 = MainForm.drawImage.rectangle2
        part.drawFillFlag = MainForm.drawImage.fillFlag
        part.drawColour = MainForm.drawImage.colour
        part.drawStringBrush = MainForm.drawImage.brush
        part.drawStringPosition1 = MainForm.drawImage.stringPosition1
        part.drawStringPosition2 = MainForm.drawImage.stringPosition2
        part.drawString = MainForm.drawImage.drawString
        ' This second assignment replaces the brush s stored just above, so drawStringBrush ends
        ' as Brushes.White.
        part.drawStringBrush = MainForm.drawImage.stringColour
        Pen.Dispose()

        Return rectP
    End Function

End Class
End Namespace
