' Turns a part's board coordinates into screen (mouse) geometry for drawing. Each Get method reads
' the part and the scale settings on Frmmain, then writes its results into this object's public
' fields, mostly partRect and the four-corner points outline, which callers read afterwards. Those
' fields are shared across the methods and overwritten on every call, so a result must be read
' before the next call. Most rectangular outlines follow one pattern. partRect is grown by the
' copper pour gap on every side, then pulled back to the part edge on each side whose node is
' connected and has its copper pour flag set.
Option Compare Text
Imports PartLayout
Namespace Selrorio
Public Class PartPositionClass
    Public partRect As RectangleF
    ''' <summary>
    ''' In the rectangular outlines the corners run (minX,minY), (maxX,minY), (maxX,maxY),
    ''' (minX,maxY), and the methods adjust single coordinates in place.
    ''' </summary>
    Public points(3) As PointF
    ''' <summary>
    ''' GetDiagonalLinePosition replaces this whole array with the array that CalculateCopperPour
    ''' returns.
    ''' </summary>
    Public copperPourPoint(3) As PointF
    ''' <summary>
    ''' Holds the joint count from the last GetJunctionComponentPosition call; a value of 3 switches
    ''' the outline to rect3Port.
    ''' </summary>
    Public numberOfJoints As Integer
    Public rect3Port As RectangleF

    Public p1 As New PointF
    Public p2 As New PointF
    Public p3 As New PointF

    ''' <summary>
    ''' Holds fifteen screen points each for a radial stub and its copper pour, at indices 0 to 14,
    ''' filled by GetRadialStubPosition.
    ''' </summary>
    Public mousePosArray(14) As PointF
    Public copperMousePosArray(14) As PointF

    ''' <summary>
    ''' GetViasPosition uses this screen position as the (maxX,maxY) corner of partRect, so the part
    ''' extends left and up from it.
    ''' </summary>
    Public posPoint As PointF
    Public holeRect As RectangleF
    Public copperPourRect As RectangleF
    Public point1 As PointF
    Public point2 As PointF
    Public innerRect As RectangleF
    Public outerRect As RectangleF


    ''' <summary>
    ''' Only square, circle and rectangle pads are handled; for any other draw type no field changes
    ''' and earlier results remain. Positions go through the LayoutBoxMain conversion, while sizes
    ''' are divided by Frmmain.xScale alone for both width and height.
    ''' </summary>
    Public Sub GetPadPosition(ByRef pad As PadClass)
        Dim Scale As Single = Frmmain.partScale / 10
        Dim offset As Single = Frmmain.copperPourGap

        Select Case pad.drawtype
            Case Frmmain.DrawTypeEnum.square, Frmmain.DrawTypeEnum.circle
                ' The pour origin steps back by offset*10 in board units, while its size grows by
                ' 2*offset before scaling.
                copperPourRect.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(pad.rectangle.X - offset * 10)
                copperPourRect.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(pad.rectangle.Y - offset * 10)

                copperPourRect.Width = (pad.rectangle.Width + offset * 2) / Frmmain.xScale
                ' A square or circle pad takes its width for both sides.
                copperPourRect.Height = (pad.rectangle.Width + offset * 2) / Frmmain.xScale

                outerRect.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(pad.rectangle.X)
                outerRect.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(pad.rectangle.Y)

                outerRect.Width = (pad.rectangle.Width) / Frmmain.xScale
                outerRect.Height = (pad.rectangle.Width) / Frmmain.xScale

                ' The inner square takes the pad height as its side and is shifted by (Width -
                ' Height)/2, times 10 in board units, on both axes; for example, Width 20 and
                ' Height 8 shift it by 60.
                innerRect.Width = pad.rectangle.Height / Frmmain.xScale
                innerRect.Height = pad.rectangle.Height / Frmmain.xScale

                innerRect.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(pad.rectangle.X + ((pad.rectangle.Width - pad.rectangle.Height) / 2) * 10)
                innerRect.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(pad.rectangle.Y + ((pad.rectangle.Width - pad.rectangle.Height) / 2) * 10)


            ' Rectangle pads keep separate width and height, and they write partRect instead of
            ' outerRect and innerRect.
            Case Frmmain.DrawTypeEnum.rectangle
                copperPourRect.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(pad.rectangle.X - offset * 10)
                copperPourRect.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(pad.rectangle.Y - offset * 10)

                copperPourRect.Width = (pad.rectangle.Width + (offset * 2)) / Frmmain.xScale
                copperPourRect.Height = (pad.rectangle.Height + (offset * 2)) / Frmmain.xScale

                partRect.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(pad.rectangle.X)
                partRect.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(pad.rectangle.Y)

                partRect.Width = pad.rectangle.Width / Frmmain.xScale
                partRect.Height = pad.rectangle.Height / Frmmain.xScale

        End Select

    End Sub

    ''' <summary>
    ''' The corner points are stored relative to the part, so adding positionX and positionY gives
    ''' board coordinates.
    ''' </summary>
    Public Sub GetDiagonalLinePosition(ByRef part As partClass)
        points(0).X = part.positionX + part.point1.X
        points(0).Y = part.positionY + part.point1.Y
        points(1).X = part.positionX + part.point2.X
        points(1).Y = part.positionY + part.point2.Y
        points(2).X = part.positionX + part.point3.X
        points(2).Y = part.positionY + part.point3.Y
        points(3).X = part.positionX + part.point4.X
        points(3).Y = part.positionY + part.point4.Y

        ' The copper pour is computed while points still hold board coordinates, so the conversion
        ' to screen below must come after it.
        copperPourPoint = Frmmain.LayoutBoxMain.CalculateCopperPour(part, points)


        points(0) = Frmmain.LayoutBoxMain.ConvertBoardPosToMousePointF(points(0))
        points(1) = Frmmain.LayoutBoxMain.ConvertBoardPosToMousePointF(points(1))
        points(2) = Frmmain.LayoutBoxMain.ConvertBoardPosToMousePointF(points(2))
        points(3) = Frmmain.LayoutBoxMain.ConvertBoardPosToMousePointF(points(3))

        ' When point1 lies left of point4, the point1-point2 midpoint becomes node 1; otherwise
        ' the point3-point4 midpoint does, and equal X takes the Else branch. For example, point1
        ' (0,0) and point2 (0,10) give an offset of (0,5).
        If part.point1.X < part.point4.X Then

            part.offsetNodePosition1.X = part.point1.X + (part.point2.X - part.point1.X) / 2
            part.offsetNodePosition1.Y = part.point1.Y + (part.point2.Y - part.point1.Y) / 2

            part.offsetNodePosition2.X = part.point3.X + (part.point4.X - part.point3.X) / 2
            part.offsetNodePosition2.Y = part.point3.Y + (part.point4.Y - part.point3.Y) / 2

            ' nodePosition is the board position of the node, and offsetNodePosition is the same
            ' point relative to the part.
            part.nodePosition1.X = part.positionX + part.offsetNodePosition1.X
            part.nodePosition1.Y = part.positionY + part.offsetNodePosition1.Y
            part.nodePosition2.X = part.positionX + part.offsetNodePosition2.X
            part.nodePosition2.Y = part.positionY + part.offsetNodePosition2.Y


        Else
            part.offsetNodePosition2.X = part.point1.X + (part.point2.X - part.point1.X) / 2
            part.offsetNodePosition2.Y = part.point1.Y + (part.point2.Y - part.point1.Y) / 2

            part.offsetNodePosition1.X = part.point3.X + (part.point4.X - part.point3.X) / 2
            part.offsetNodePosition1.Y = part.point3.Y + (part.point4.Y - part.point3.Y) / 2

            part.nodePosition2.X = part.positionX + part.offsetNodePosition2.X
            part.nodePosition2.Y = part.positionY + part.offsetNodePosition2.Y
            part.nodePosition1.X = part.positionX + part.offsetNodePosition1.X
            part.nodePosition1.Y = part.positionY + part.offsetNodePosition1.Y


        End If

    End Sub

    Public Sub GetViasPosition(ByRef part As partObjectClass)

        posPoint.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(part.part.positionX)
        posPoint.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(part.part.positionY)

        Dim partScale As Single = Frmmain.partScale / 10

        ' Vertical vias lay length along Y and width along X, with point1 and point2 at the middle
        ' of the min-Y and max-Y edges; the horizontal branch turns this by 90 degrees.
        If part.part.orientationVertical = True Then
            partRect.Height = part.part.length / Frmmain.xScale * partScale
            partRect.Width = part.part.width / Frmmain.yScale * partScale

            partRect.X = posPoint.X - partRect.Width
            partRect.Y = posPoint.Y - partRect.Height
            point2.X = posPoint.X - (partRect.Width) / 2
            point2.Y = posPoint.Y
            point1.X = posPoint.X - (partRect.Width) / 2
            point1.Y = posPoint.Y - (partRect.Height)

            holeRect.Width = part.vias.diameter / Frmmain.xScale * partScale
            holeRect.Height = part.vias.diameter / Frmmain.yScale * partScale

            ' This centres the hole in partRect. For example, posPoint.X 100, part width 20 and
            ' hole width 6 give 100 - 13 = 87, which is the part centre 90 minus half the hole.
            holeRect.X = posPoint.X - (holeRect.Width + partRect.Width) / 2
            holeRect.Y = posPoint.Y - (holeRect.Height + partRect.Height) / 2

            ' The pour rectangle is partRect grown by one gap on every side: the size adds two
            ' gaps, and with equal x and y scales, posPoint minus the pour size plus one gap
            ' equals partRect's origin minus one gap.
            copperPourRect.Height = part.part.length / Frmmain.xScale * partScale + ((2 * Frmmain.copperPourGap) / Frmmain.xScale)
            copperPourRect.Width = part.part.width / Frmmain.yScale * partScale + ((2 * Frmmain.copperPourGap) / Frmmain.yScale)
            copperPourRect.X = posPoint.X - copperPourRect.Width + Frmmain.copperPourGap / Frmmain.xScale
            copperPourRect.Y = posPoint.Y - copperPourRect.Height + Frmmain.copperPourGap / Frmmain.yScale

            points(0).X = partRect.X - Frmmain.copperPourGap / Frmmain.xScale
            points(0).Y = partRect.Y - Frmmain.copperPourGap / Frmmain.yScale
            points(1).X = partRect.X + partRect.Width + Frmmain.copperPourGap / Frmmain.xScale
            points(1).Y = points(0).Y
            points(2).X = points(1).X
            points(2).Y = partRect.Y + partRect.Height + Frmmain.copperPourGap / Frmmain.yScale
            points(3).X = points(0).X
            points(3).Y = points(2).Y

            ' A connected node1 with its pour flag set pulls the min-Y edge back to the part,
            ' leaving no gap where a trace joins; node2 does the same at the max-Y edge.
            If (part.part.node1 <> 0) And (part.part.copperPourNode1Flag = True) Then
                points(0).Y = partRect.Y
                points(1).Y = points(0).Y
            End If

            If (part.part.node2 <> 0) And (part.part.copperPourNode2Flag = True) Then

                points(2).Y = partRect.Y + partRect.Height
                points(3).Y = points(2).Y
            End If


        Else


            partRect.Width = part.part.length / Frmmain.xScale * partScale
            partRect.Height = part.part.width / Frmmain.yScale * partScale

            partRect.X = posPoint.X - partRect.Width
            partRect.Y = posPoint.Y - partRect.Height
            point2.X = posPoint.X
            point2.Y = posPoint.Y - (partRect.Height) / 2
            point1.X = posPoint.X - partRect.Width
            point1.Y = posPoint.Y - (partRect.Height) / 2

            holeRect.Width = part.vias.diameter / Frmmain.xScale * partScale
            holeRect.Height = part.vias.diameter / Frmmain.yScale * partScale

            holeRect.X = posPoint.X - (holeRect.Width + partRect.Width) / 2
            holeRect.Y = posPoint.Y - (holeRect.Height + partRect.Height) / 2

            copperPourRect.Width = part.part.length / Frmmain.xScale * partScale + ((2 * Frmmain.copperPourGap) / Frmmain.xScale)
            copperPourRect.Height = part.part.width / Frmmain.yScale * partScale + ((2 * Frmmain.copperPourGap) / Frmmain.yScale)
            copperPourRect.X = posPoint.X - copperPourRect.Width + Frmmain.copperPourGap / Frmmain.xScale
            copperPourRect.Y = posPoint.Y - copperPourRect.Height + Frmmain.copperPourGap / Frmmain.yScale

            points(0).X = partRect.X - Frmmain.copperPourGap / Frmmain.xScale
            points(0).Y = partRect.Y - Frmmain.copperPourGap / Frmmain.yScale
            points(1).X = partRect.X + partRect.Width + Frmmain.copperPourGap / Frmmain.xScale
            points(1).Y = points(0).Y
            points(2).X = points(1).X
            points(2).Y = partRect.Y + partRect.Height + Frmmain.copperPourGap / Frmmain.yScale
            points(3).X = points(0).X
            points(3).Y = points(2).Y


            ' In the horizontal layout, node1 trims the min-X side and node2 trims the max-X side.
            If (part.part.node1 <> 0) And (part.part.copperPourNode1Flag = True) Then
                points(0).X = partRect.X
                points(3).X = points(0).X

            End If

            If (part.part.node2 <> 0) And (part.part.copperPourNode2Flag = True) Then
                points(1).X = partRect.X + partRect.Width
                points(2).X = points(1).X

            End If

        End If


    End Sub

    ''' <summary>
    ''' Each of the first 15 entries in both arrays is an offset from the part, so both arrays need
    ''' at least 15 points or the loop throws; the arrays are read but not changed.
    ''' </summary>
    Public Sub GetRadialStubPosition(ByRef part As partClass, ByRef pointArray() As PointF, ByRef copperPourPointArray() As PointF)

        posPoint.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(part.positionX)
        posPoint.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(part.positionY)

        For i As Integer = 0 To 14
            ' Offsets are subtracted from posPoint, and boardRectangle's origin is added back
            ' after each conversion; the pour array gets the same treatment, so both outlines stay
            ' aligned.
            mousePosArray(i).X = posPoint.X - Frmmain.LayoutBoxMain.convertBoardToMouseX(pointArray(i).X) + Frmmain.LayoutBoxMain.boardRectangle.X
            mousePosArray(i).Y = posPoint.Y - Frmmain.LayoutBoxMain.convertBoardToMouseY(pointArray(i).Y) + Frmmain.LayoutBoxMain.boardRectangle.Y

            copperMousePosArray(i).X = posPoint.X - Frmmain.LayoutBoxMain.convertBoardToMouseX(copperPourPointArray(i).X) + Frmmain.LayoutBoxMain.boardRectangle.X
            copperMousePosArray(i).Y = posPoint.Y - Frmmain.LayoutBoxMain.convertBoardToMouseY(copperPourPointArray(i).Y) + Frmmain.LayoutBoxMain.boardRectangle.Y

        Next


    End Sub

    ''' <summary>
    ''' Horizontal parts lay length along X and width along Y, with height divided by xScale and
    ''' width by yScale. The gap temp1 is copperPourGap/1000 scaled to the screen; for example, a
    ''' gap of 2000, xScale 2 and Frmmain.partScale 10 give 1.
    ''' </summary>
    Public Sub GetHorizontalComponent(ByRef part As partClass, ByRef coupledLine As String)
        Dim partScale As Single = Frmmain.partScale / 10
        Dim temp1 As Single
        temp1 = Frmmain.copperPourGap / 1000 / Frmmain.xScale * partScale
        partRect.Height = part.width / Frmmain.xScale * partScale
        partRect.Width = part.length / Frmmain.yScale * partScale
        partRect.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(part.positionX) - partRect.Width
        partRect.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(part.positionY) - partRect.Height

        points(0).X = partRect.X - temp1
        points(0).Y = partRect.Y - temp1
        points(1).X = partRect.X + partRect.Width + temp1
        points(1).Y = points(0).Y
        points(2).X = points(1).X
        points(2).Y = partRect.Y + partRect.Height + temp1
        points(3).X = points(0).X
        points(3).Y = points(2).Y

        ' Option Compare Text makes this match case-insensitively; a "PartObject" caller uses
        ' nodes 3 and 4 for the two ends, and any other string uses nodes 1 and 2.
        If coupledLine = "PartObject" Then
            ' Node 3 pulls the min-X edge back to the part, and node 4 pulls the max-X edge.
            If (part.node3 <> 0) And (part.copperPourNode3Flag = True) Then

                points(0).X = partRect.X

                points(3).X = points(0).X
            End If

            If (part.node4 <> 0) And (part.copperPourNode4Flag = True) Then
                points(1).X = partRect.X + partRect.Width
                points(2).X = points(1).X
            End If
        Else

            If (part.node1 <> 0) And (part.copperPourNode1Flag = True) Then
                points(0).X = partRect.X
                points(3).X = points(0).X
            End If

            If (part.node2 <> 0) And (part.copperPourNode2Flag = True) Then
                points(1).X = partRect.X + partRect.Width
                points(2).X = points(1).X
            End If

        End If

    End Sub




    ''' <summary>
    ''' Builds the same outline as GetHorizontalComponent but with length along Y, so connected
    ''' nodes trim the min-Y and max-Y edges instead of the X edges.
    ''' </summary>
    Public Sub GetVerticalComponent(ByRef part As partClass, ByRef coupledLine As String)
        Dim partScale As Single = Frmmain.partScale / 10
        Dim temp1 As Single

        temp1 = Frmmain.copperPourGap / 1000 / Frmmain.xScale * partScale

        partRect.Width = part.width / Frmmain.xScale * partScale
        partRect.Height = part.length / Frmmain.yScale * partScale
        partRect.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(part.positionX) - partRect.Width
        partRect.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(part.positionY) - partRect.Height

        points(0).X = partRect.X - temp1
        points(0).Y = partRect.Y - temp1
        points(1).X = partRect.X + partRect.Width + temp1
        points(1).Y = points(0).Y
        points(2).X = points(1).X
        points(2).Y = partRect.Y + partRect.Height + temp1
        points(3).X = points(0).X
        points(3).Y = points(2).Y

        ' Selects nodes the same way as GetHorizontalComponent.
        If coupledLine = "PartObject" Then
            If (part.node3 <> 0) And (part.copperPourNode3Flag = True) Then
                points(0).Y = partRect.Y
                points(1).Y = points(0).Y
            End If

            If (part.node4 <> 0) And (part.copperPourNode4Flag = True) Then
                points(2).Y = partRect.Y + partRect.Height
                points(3).Y = points(2).Y
            End If
        Else

            If (part.node1 <> 0) And (part.copperPourNode1Flag = True) Then
                points(0).Y = partRect.Y
                points(1).Y = points(0).Y

            End If

            If (part.node2 <> 0) And (part.copperPourNode2Flag = True) Then
                points(2).Y = partRect.Y + partRect.Height
                points(3).Y = points(2).Y
            End If
        End If
    End Sub

    ''' <summary>
    ''' The joint count from ReturnNoOfJoints decides the outline shape and is also stored on the
    ''' part.
    ''' </summary>
    Public Sub GetJunctionComponentPosition(ByRef part As partClass)

        Dim partsScale As Single = Frmmain.partScale / 10
        Dim temp1 As Single
        temp1 = Frmmain.copperPourGap / 1000 / Frmmain.xScale * partsScale

        numberOfJoints = Frmmain.LayoutBoxMain.ReturnNoOfJoints(part)
        part.junctionConnections = numberOfJoints
        partRect.Width = part.width / Frmmain.xScale * partsScale
        partRect.Height = part.length / Frmmain.yScale * partsScale

        partRect.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(part.positionX) - partRect.Width
        partRect.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(part.positionY) - partRect.Height
        points(0).X = partRect.X - temp1
        points(0).Y = partRect.Y - temp1
        points(1).X = partRect.X + partRect.Width + temp1
        points(1).Y = points(0).Y
        points(2).X = points(1).X
        points(2).Y = partRect.Y + partRect.Height + temp1
        points(3).X = points(0).X
        points(3).Y = points(2).Y


        ' A three-way junction outlines rect3Port from ReturnJunctionRectangle instead of
        ' partRect, grown by the same gap.
        If numberOfJoints = 3 Then
            rect3Port = Frmmain.LayoutBoxMain.ReturnJunctionRectangle(part, partRect, Frmmain.xScale, partsScale)

            points(0).X = rect3Port.X - temp1
            points(0).Y = rect3Port.Y - temp1
            points(1).X = rect3Port.X + rect3Port.Width + temp1
            points(1).Y = points(0).Y
            points(2).X = points(1).X
            points(2).Y = rect3Port.Y + rect3Port.Height + temp1
            points(3).X = points(0).X
            points(3).Y = points(2).Y


        End If

        Select Case numberOfJoints
            Case 2
                ' With two joints, the outline, starting from the expanded partRect, is passed to
                ' BoardOperations.ComputeCopperPourPoints.
                BoardOperations.ComputeCopperPourPoints(part, partRect, p1, p2, p3, points)


            Case 3
                ' Because of the ElseIf chain, only the first matching node, checked in order 1 to
                ' 4, trims its edge of rect3Port; any further connected node leaves its edge at
                ' the gap.
                If (part.node1 <> 0) And (part.copperPourNode1Flag = True) Then
                    points(0).Y = rect3Port.Y
                    points(1).Y = rect3Port.Y

                ElseIf (part.node2 <> 0) And (part.copperPourNode2Flag = True) Then

                    points(2).Y = rect3Port.Y + rect3Port.Height
                    points(3).Y = rect3Port.Y + rect3Port.Height

                ElseIf (part.node3 <> 0) And (part.copperPourNode3Flag = True) Then

                    points(0).X = rect3Port.X

                    points(3).X = rect3Port.X

                ElseIf (part.node4 <> 0) And (part.copperPourNode4Flag = True) Then
                    points(1).X = rect3Port.X + rect3Port.Width
                    points(2).X = rect3Port.X + rect3Port.Width
                End If


            Case 4
                ' Four joints drop the gap entirely, so the outline is partRect itself; counts
                ' other than 2, 3 or 4 keep the expanded partRect outline.
                points(0).X = partRect.X
                points(0).Y = partRect.Y
                points(1).X = partRect.X + partRect.Width
                points(1).Y = points(0).Y
                points(2).X = points(1).X
                points(2).Y = partRect.Y + partRect.Height
                points(3).X = points(0).X
                points(3).Y = points(2).Y

        End Select


    End Sub


End Class
End Namespace
