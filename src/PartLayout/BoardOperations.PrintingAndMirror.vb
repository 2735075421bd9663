' Computes copper-pour outline coordinates from which edges of a part's rectangle are flagged,
' prints a list of parts, mirrors rectangles and point arrays about a vertical line, and hit-tests
' the mouse against the pieces of a multi-part device. ComputeCopperPourPoints writes into
' caller-owned ByRef points and a point array, falling back to ResetPourPoints to zero them;
' coordinates it does not assign keep whatever the caller left there. The mirror helpers share one
' formula, x' = mirrorWidth - x + 2*mirrorOffset, with MirrorRectangleByPoints routing a single
' point through MirrorPointArray. DrawPrintedParts and IsMouseOverPart both unpack sub-parts
' through multipleDevice.partArray.
Option Compare Text
Imports System.Drawing.Printing
Imports Selrorio

Namespace PartLayout
Partial Module BoardOperations
    'rectangle pour rotation 3 , 4 : zero
    Public Sub ResetPourPoints(ByRef firstPoint As PointF, ByRef secondPoint As PointF, ByRef thirdPoint As PointF, ByRef pourPoints As PointF())
        ' pourPoints needs at least four elements, because indices 0 to 3 are written and a
        ' shorter array throws IndexOutOfRangeException.
        Dim index As Integer
        For index = 0 To 3
            pourPoints(index).X = 0
            pourPoints(index).Y = 0
        Next index
        firstPoint.X = 0
        firstPoint.Y = 0
        secondPoint.X = 0
        secondPoint.Y = 0
        thirdPoint.X = 0
        thirdPoint.Y = 0
    End Sub
    ''' <summary>
    ''' Each node that is non-zero and has its copperPourNode flag set pins one edge: node1 the top
    ''' Y of points 0 and 1, node2 the bottom Y of points 2 and 3, node3 the left X of points 0 and
    ''' 3, node4 the right X of points 1 and 2. The pinned pair picks which corners go into the
    ''' three named points.
    ''' </summary>
    Public Sub ComputeCopperPourPoints(ByRef pourPart As partClass, ByRef pourRectangle As RectangleF, ByRef firstPoint As PointF, ByRef secondPoint As PointF, ByRef thirdPoint As PointF, ByRef pourPoints As PointF())

        '----------------- this function to be used when not dragging a part -------------------------------------------
        '1  start
        '2 
        '3                   
        '4 end
        'copperpour node1 is default for the whole copperpour position.
        If (pourPart.node1 <> 0) And pourPart.copperPourNode1Flag = True Then
            ' Example: a rectangle with X=10, Y=20, W=100, H=50 and node1 plus node3 flagged gives
            ' pourPoints(0)=(10,20), pourPoints(1).Y=20, pourPoints(3).X=10, first=(10,20),
            ' second=(110,20), third=(10,70).
            pourPoints(0).Y = pourRectangle.Y
            pourPoints(1).Y = pourRectangle.Y
            'case1
            If (pourPart.node3 <> 0) And pourPart.copperPourNode3Flag = True Then
                pourPoints(0).X = pourRectangle.X
                pourPoints(3).X = pourRectangle.X

                firstPoint.X = pourRectangle.X
                firstPoint.Y = pourRectangle.Y
                secondPoint.X = pourRectangle.X + pourRectangle.Width
                secondPoint.Y = pourRectangle.Y
                thirdPoint.X = pourRectangle.X
                thirdPoint.Y = pourRectangle.Y + pourRectangle.Height
                ' case2
            ElseIf (pourPart.node4 <> 0) And pourPart.copperPourNode4Flag = True Then
                ' With the same rectangle and node4 instead of node3, the third point becomes the
                ' bottom-right corner (110,70) and the right X of 110 goes into points 1 and 2.
                pourPoints(1).X = pourRectangle.X + pourRectangle.Width
                pourPoints(2).X = pourRectangle.X + pourRectangle.Width

                firstPoint.X = pourRectangle.X
                firstPoint.Y = pourRectangle.Y
                secondPoint.X = pourRectangle.X + pourRectangle.Width
                secondPoint.Y = pourRectangle.Y
                thirdPoint.X = pourRectangle.X + pourRectangle.Width
                thirdPoint.Y = pourRectangle.Y + pourRectangle.Height


            ElseIf (pourPart.node2 <> 0) Then
                ' Node2 set together with flagged node1, with neither side flagged, zeroes
                ' everything, including the two Y values written just above. The reset has to
                ' follow them for the result to be all zero.
                ResetPourPoints(firstPoint, secondPoint, thirdPoint, pourPoints)
            End If
        ElseIf (pourPart.node2 <> 0) And pourPart.copperPourNode2Flag = True Then

            ' Bottom-edge case: first and second lie on the bottom edge and third is the opposite
            ' top corner, e.g. (10,70), (110,70), (10,20) when node3 is flagged.
            pourPoints(2).Y = pourRectangle.Y + pourRectangle.Height
            pourPoints(3).Y = pourRectangle.Y + pourRectangle.Height
            'case1
            If (pourPart.node3 <> 0) And pourPart.copperPourNode3Flag = True Then
                pourPoints(0).X = pourRectangle.X
                pourPoints(3).X = pourRectangle.X
                firstPoint.X = pourRectangle.X
                firstPoint.Y = pourRectangle.Y + pourRectangle.Height
                secondPoint.X = pourRectangle.X + pourRectangle.Width
                secondPoint.Y = pourRectangle.Y + pourRectangle.Height
                thirdPoint.X = pourRectangle.X
                thirdPoint.Y = pourRectangle.Y
                'case2
            ElseIf (pourPart.node4 <> 0) And pourPart.copperPourNode4Flag = True Then
                pourPoints(1).X = pourRectangle.X + pourRectangle.Width
                pourPoints(2).X = pourRectangle.X + pourRectangle.Width
                firstPoint.X = pourRectangle.X
                firstPoint.Y = pourRectangle.Y + pourRectangle.Height
                secondPoint.X = pourRectangle.X + pourRectangle.Width
                secondPoint.Y = pourRectangle.Y + pourRectangle.Height
                thirdPoint.X = pourRectangle.X + pourRectangle.Width
                thirdPoint.Y = pourRectangle.Y


            ElseIf (pourPart.node1 <> 0) Then
                ResetPourPoints(firstPoint, secondPoint, thirdPoint, pourPoints)
            End If

            'case1
        ElseIf (pourPart.node3 <> 0) And pourPart.copperPourNode3Flag = True Then
            ' Reached only when neither node1 nor node2 qualified at the outer level; the left X
            ' is written first whatever the inner tests decide.
            pourPoints(0).X = pourRectangle.X
            pourPoints(3).X = pourRectangle.X

            If (pourPart.node1 <> 0) And pourPart.copperPourNode1Flag = True Then
                pourPoints(0).Y = pourRectangle.Y
                pourPoints(1).Y = pourRectangle.Y
                firstPoint.X = pourRectangle.X
                firstPoint.Y = pourRectangle.Y + pourRectangle.Height
                secondPoint.X = pourRectangle.X + pourRectangle.Width
                secondPoint.Y = pourRectangle.Y
                thirdPoint.X = pourRectangle.X
                thirdPoint.Y = pourRectangle.Y

            ElseIf (pourPart.node2 <> 0) And pourPart.copperPourNode2Flag = True Then
                pourPoints(2).Y = pourRectangle.Y + pourRectangle.Height
                pourPoints(3).Y = pourRectangle.Y + pourRectangle.Height
                firstPoint.X = pourRectangle.X
                firstPoint.Y = pourRectangle.Y + pourRectangle.Height
                secondPoint.X = pourRectangle.X + pourRectangle.Width
                secondPoint.Y = pourRectangle.Y + pourRectangle.Height
                thirdPoint.X = pourRectangle.X + pourRectangle.Width
                thirdPoint.Y = pourRectangle.Y


            ElseIf (pourPart.node4 <> 0) Then
                ' Left and right nodes both present clears all outputs, including the X values
                ' just written.
                ResetPourPoints(firstPoint, secondPoint, thirdPoint, pourPoints)
            End If
        ElseIf (pourPart.node4 <> 0) And pourPart.copperPourNode4Flag = True Then
            ' With only node4 flagged nothing is written, unless node3 is also non-zero, in which
            ' case everything is zeroed.
            If (pourPart.node3 <> 0) Then
                ResetPourPoints(firstPoint, secondPoint, thirdPoint, pourPoints)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Subcircuit entries are expanded one level: each element of their partArray goes to DrawPart,
    ''' and Frmmain.printingOriginOffsetTop is passed on every call.
    ''' </summary>
    Public Sub DrawPrintedParts(ByRef printArgs As PrintPageEventArgs, ByVal drawFlag As Boolean, ByRef partList As ArrayList, ByRef printOffsetX As Single, ByRef printOffsetY As Single, ByRef drawOption1 As Boolean, ByRef drawOption2 As Boolean, ByRef drawOption3 As Boolean)
        'cest pour printing
        Dim partObject As partObjectClass

        For Each partObject In partList
            If partObject.part.partType = Frmmain.Subcircuitt Then
                Dim subPart As partObjectClass
                For Each subPart In partObject.multipleDevice.partArray

                    DrawPart(printArgs, drawFlag, subPart, printOffsetX, printOffsetY, drawOption1, drawOption2, _
                                         drawOption3, Frmmain.printingOriginOffsetTop)
                Next

            Else
                DrawPart(printArgs, drawFlag, partObject, printOffsetX, printOffsetY, drawOption1, drawOption2, drawOption3, Frmmain.printingOriginOffsetTop)

            End If
        Next
        'radial stub
        Dim stubPart As partObjectClass
        ' Second pass: radial stubs are handed to their own printer routine only after every part
        ' has gone through DrawPart.
        For Each stubPart In partList
            If stubPart.part.partType = Frmmain.Radial_Stubb Then
                stubPart.radialStub.DrawRadialStubPrinter(printArgs, stubPart.part, printOffsetX, printOffsetY, drawOption1, drawOption2, drawOption3)

            End If
        Next
    End Sub
    Public Sub PreparePrintPage(ByRef printArgs As PrintPageEventArgs, ByRef printOffsetX As Single, ByRef printOffsetY As Single, ByRef drawOption1 As Boolean, ByRef drawOption2 As Boolean, ByRef drawOption3 As Boolean)
    End Sub

    ''' <summary>
    ''' The formula simplifies to mirrorWidth - X - Width + 2*mirrorOffset, so the new left edge is
    ''' the mirror of the old right edge and the width is kept. Example: mirrorWidth 200, offset 10,
    ''' X 30, Width 40 gives 150, spanning 150 to 190, the mirror of 30 to 70.
    ''' </summary>
    Public Function MirrorRectangleHorizontally(ByRef sourceRectangle As RectangleF, ByRef mirrorWidth As Single, ByRef mirrorOffset As Single) As RectangleF
        ' RectangleF is a structure, so this assignment copies it; the caller's rectangle is not
        ' changed and Y, Width and Height carry over.
        Dim resultRectangle As RectangleF = sourceRectangle
        resultRectangle.X = mirrorWidth - (sourceRectangle.X - mirrorOffset) - sourceRectangle.Width + mirrorOffset 'petty le but c est de le mettre sur y top de lab
        Return resultRectangle
    End Function
    ''' <summary>
    ''' Mirrors only the left edge without subtracting Width. With the numbers above, X becomes 190,
    ''' the mirrored position of the old left edge, rather than 150.
    ''' </summary>
    Public Function MirrorRectangleByPoints(ByRef sourceRectangle As RectangleF, ByRef mirrorWidth As Single, ByRef mirrorOffset As Single) As RectangleF
        ' One-element array (upper bound 0); its Y stays zero and is ignored.
        Dim mirrorPoints(0) As PointF

        mirrorPoints(0).X = sourceRectangle.X
        mirrorPoints = MirrorPointArray(mirrorPoints, mirrorWidth, mirrorOffset)
        Dim resultRectangle As RectangleF = sourceRectangle
        resultRectangle.X = mirrorPoints(0).X
        Return resultRectangle
    End Function
    Public Function MirrorPointArray(ByRef pourPoints As PointF(), ByRef mirrorWidth As Single, ByRef mirrorOffset As Single) As PointF()
        ' Builds a new array with the same bounds, so the input points are not altered. An empty
        ' array has upper bound -1 and comes back empty.
        Dim copy(pourPoints.GetUpperBound(0)) As PointF
        Dim index As Integer
        For index = 0 To pourPoints.GetUpperBound(0)
            ' This reflects about mirrorOffset + mirrorWidth/2, and applying it twice returns the
            ' original x. Example: width 200, offset 10, x 30 gives 190.
            copy(index).X = mirrorWidth - pourPoints(index).X + 2 * mirrorOffset 'petty le but c est de le mettre sur y top de lab
            copy(index).Y = pourPoints(index).Y
        Next
        Return copy
    End Function
    ''' <summary>
    ''' Returns True at the first sub-part whose rectangle collides with mouseRectangle according to
    ''' LayoutBoxMain.mouseCollisionDetect. Returns False if none collide or partArray is empty.
    ''' </summary>
    Public Function IsMouseOverPart(ByRef multiPart As partObjectClass, ByRef mouseRectangle As RectangleF) As Boolean
        Dim partRectangle As New RectangleF
        Dim isOver As Boolean = False
        Dim subPart As partObjectClass
        For Each subPart In multiPart.multipleDevice.partArray
            ' Footprint devices are tested pad by pad instead of by body size; each pad keeps its
            ' position, but its width and height are multiplied by ten.
            If subPart.part.partType = Frmmain.Devicee And subPart.part.footPrintFlag = True Then
                Dim pad As PadClass
                For Each pad In subPart.multipleDevice.padArray.padArrayList
                    partRectangle = pad.rectangle
                    partRectangle.Width = pad.rectangle.Width * 10
                    partRectangle.Height = pad.rectangle.Height * 10
                    If Frmmain.LayoutBoxMain.mouseCollisionDetect(mouseRectangle, partRectangle) = True Then
                        isOver = True
                        Exit For
                    End If
                Next
                ' Skips the body-rectangle code, so partRectangle still holds the last pad tested
                ' and is checked once more. That turns a pad hit into an exit from the outer loop.
                GoTo nextPoint
            End If
            ' Horizontal parts take length as width and width as height, both times ten. For
            ' example, length 5 and width 2 at (40,60) give a 50 by 20 rectangle at (40,60);
            ' vertical parts swap the two.
            If subPart.part.orientationVertical = False Then
                partRectangle.Height = subPart.part.width * 10
                partRectangle.Width = subPart.part.length * 10
                partRectangle.X = subPart.part.positionX
                partRectangle.Y = subPart.part.positionY

            Else
                partRectangle.Width = subPart.part.width * 10
                partRectangle.Height = subPart.part.length * 10
                partRectangle.X = subPart.part.positionX
                partRectangle.Y = subPart.part.positionY
            End If
nextPoint:
            If Frmmain.LayoutBoxMain.mouseCollisionDetect(mouseRectangle, partRectangle) = True Then
                isOver = True
                Exit For
            End If
        Next
        Return isOver
    End Function
End Module
End Namespace
