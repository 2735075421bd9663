' Draws one layout part onto a print page, either as its copper shape or, when drawClearance is
' set, as the clearance area around it. Fill colours are black and white, swapped by invertColors.
' Copper is filled with the foreground brush and clearance with the background brush, so copper
' and clearance are drawn by separate calls that differ in drawClearance. Every shape is offset by
' the selected layer's print origin. When mirror is set, each rectangle or point array is flipped
' by MirrorRectangleHorizontally or MirrorPointArray just before it is filled. The part type picks
' the geometry: pads, two-ended bodies, straight, diagonal or coupled lines, vias, or junctions.
Option Compare Text
Option Explicit On
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace PartLayout
Partial Module BoardOperations

    ''' <summary>
    ''' Paints a single part for one layer. Positions are divided by 10 and sizes multiplied by 1000
    ''' before the layer origin is added, so both end up in the same page coordinates. The junction
    ''' branch also writes the computed joint count back into partObject.part.junctionConnections,
    ''' so callers see that change.
    ''' </summary>
    Public Sub DrawPart(ByRef e As Drawing.Printing.PrintPageEventArgs, topLayer As Boolean, ByRef partObject As Selrorio.partObjectClass, ByRef mirrorWidth As Single, ByRef mirrorHeight As Single, ByRef drawClearance As Boolean, ByRef mirror As Boolean, ByRef invertColors As Boolean, referencePoint As System.Drawing.PointF)
        Dim cornerPoint1 As New PointF
        Dim cornerPoint2 As New PointF
        Dim cornerPoint3 As New PointF
        Dim outlinePen As New Pen(Drawing.Brushes.Black, 0.2F)

        Dim xPosition As Single 'x co-ordinate
        Dim yPosition As Single 'y co-ordinate
        Dim shapeWidth As Single 'width of rectangle/length of polygon
        Dim shapeLength As Single 'length of rectangle/width of polygon

        ' These starting colours are always reset by the invertColors test below; only that test
        ' decides the final fill colours.
        Dim foregroundBrush As New SolidBrush(Drawing.Color.Black)
        Dim backgroundBrush As New SolidBrush(Drawing.Color.White)

        Dim outlinePoints(3) As PointF
        Dim fillRectangle, shapeRectangle As System.Drawing.RectangleF
        Dim origin As New System.Drawing.PointF

        ' With inverted colours, copper prints white on black clearance, which gives a negative of
        ' the layer.
        If invertColors = True Then
            foregroundBrush.Color = Color.White
            backgroundBrush.Color = Color.Black
        Else
            foregroundBrush.Color = Color.Black
            backgroundBrush.Color = Color.White
        End If

        ' Top and bottom layers each have their own print origin from the main form, so one page
        ' can place the two layers at different offsets.
        If topLayer = True Then
            origin = Selrorio.Frmmain.printingOriginOffsetTop
        Else
            origin = Selrorio.Frmmain.printingOriginOffsetBottom
        End If

        Dim scaleFactor As Single = Selrorio.Frmmain.partScale / 10

        ' Part types not listed in these cases fall through and draw nothing, although the brushes
        ' are still disposed at the end.
        Select Case partObject.part.partType

            Case Is = Selrorio.Frmmain.Lumpedd, Selrorio.Frmmain.Devicee
                ' A device with a footprint is drawn pad by pad from its pad array; any other
                ' device, and every lumped part, is drawn below as a body with two end pads.
                If partObject.part.partType = Selrorio.Frmmain.Devicee And partObject.part.footPrintFlag = True Then
                    For Each PadInstance As Selrorio.PadClass In partObject.multipleDevice.padArray.padArrayList
                        Select Case PadInstance.drawtype
                            ' Pads are compared by draw type; a pad type other than circle or
                            ' rectangle draws nothing.
                            Case Is = Selrorio.Frmmain.DrawTypeEnum.circle
                                ' The clearance circle grows the pad by copperPourGap on every
                                ' side: its top-left moves back by the gap and its diameter grows
                                ' by twice the gap. Height is made equal to width so the ellipse
                                ' is a circle.
                                If drawClearance = True Then
                                    fillRectangle.X = PadInstance.rectangle.X / 10 - Selrorio.Frmmain.copperPourGap + origin.X
                                    fillRectangle.Y = PadInstance.rectangle.Y / 10 - Selrorio.Frmmain.copperPourGap + origin.Y
                                    fillRectangle.Width = PadInstance.rectangle.Width + Selrorio.Frmmain.copperPourGap * 2
                                    fillRectangle.Height = fillRectangle.Width
                                    If mirror = True Then
                                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                                    End If
                                    e.Graphics.FillEllipse(backgroundBrush, fillRectangle)
                                Else
                                    ' A round pad is drawn as a ring. A foreground disc of
                                    ' diameter rectangle.Width is drawn first, then a background
                                    ' disc is painted over its middle.
                                    fillRectangle.X = PadInstance.rectangle.X / 10 + origin.X
                                    fillRectangle.Y = PadInstance.rectangle.Y / 10 + origin.Y
                                    fillRectangle.Width = PadInstance.rectangle.Width
                                    fillRectangle.Height = fillRectangle.Width
                                    If mirror = True Then
                                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                                    End If
                                    e.Graphics.FillEllipse(foregroundBrush, fillRectangle)
                                    ' The hole uses rectangle.Height as its diameter and is
                                    ' centred in the disc. For example, width 20 and height 8 give
                                    ' an outer disc 20 across and a hole 8 across, each side
                                    ' shifted by (20 - 8) / 2 = 6. The hole must be drawn after
                                    ' the disc, or the disc would cover it.
                                    fillRectangle.Width = PadInstance.rectangle.Height
                                    fillRectangle.Height = fillRectangle.Width
                                    fillRectangle.X = PadInstance.rectangle.X / 10 + (PadInstance.rectangle.Width - PadInstance.rectangle.Height) / 2 + origin.X
                                    fillRectangle.Y = PadInstance.rectangle.Y / 10 + (PadInstance.rectangle.Width - PadInstance.rectangle.Height) / 2 + origin.Y
                                    If mirror = True Then
                                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                                    End If
                                    e.Graphics.FillEllipse(backgroundBrush, fillRectangle)
                                End If
                            Case Is = Selrorio.Frmmain.DrawTypeEnum.rectangle
                                ' Rectangular pad clearance: the pad is grown by copperPourGap on
                                ' all four sides, so width and height each grow by twice the gap.
                                If drawClearance = True Then
                                    fillRectangle.X = PadInstance.rectangle.X / 10 - Selrorio.Frmmain.copperPourGap + origin.X
                                    fillRectangle.Y = PadInstance.rectangle.Y / 10 - Selrorio.Frmmain.copperPourGap + origin.Y
                                    fillRectangle.Width = PadInstance.rectangle.Width + Selrorio.Frmmain.copperPourGap * 2
                                    fillRectangle.Height = PadInstance.rectangle.Height + Selrorio.Frmmain.copperPourGap * 2
                                    If mirror = True Then
                                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                                    End If
                                    e.Graphics.FillRectangle(backgroundBrush, fillRectangle)
                                Else
                                    ' Copper for a rectangular pad uses the pad rectangle as it
                                    ' is, shifted by the layer origin.
                                    fillRectangle.X = PadInstance.rectangle.X / 10 + origin.X
                                    fillRectangle.Y = PadInstance.rectangle.Y / 10 + origin.Y
                                    fillRectangle.Width = PadInstance.rectangle.Width
                                    fillRectangle.Height = PadInstance.rectangle.Height
                                    If mirror = True Then
                                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                                    End If
                                    e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                                End If
                        End Select

                    Next

                Else
                    ' Vertical bodies keep width across X and length along Y. positionX and
                    ' positionY mark the body's right and bottom edges, which is why the size is
                    ' subtracted from them.
                    If partObject.part.orientationVertical = True Then
                        shapeWidth = partObject.part.width * 1000
                        shapeLength = partObject.part.length * 1000
                        xPosition = partObject.part.positionX / 10 - shapeWidth + origin.X
                        yPosition = partObject.part.positionY / 10 - shapeLength + origin.Y

                        ' The clearance outline is the body rectangle grown by copperPourGap, with
                        ' corners in the order top-left, top-right, bottom-right, bottom-left.
                        ' FillPolygon relies on this order to give a plain rectangle.
                        outlinePoints(0).X = xPosition - Selrorio.Frmmain.copperPourGap
                        outlinePoints(0).Y = yPosition - Selrorio.Frmmain.copperPourGap

                        outlinePoints(1).X = xPosition + shapeWidth + Selrorio.Frmmain.copperPourGap
                        outlinePoints(1).Y = outlinePoints(0).Y

                        outlinePoints(2).X = outlinePoints(1).X
                        outlinePoints(2).Y = yPosition + shapeLength + Selrorio.Frmmain.copperPourGap

                        outlinePoints(3).X = outlinePoints(0).X
                        outlinePoints(3).Y = outlinePoints(2).Y

                        If mirror = True Then
                            outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                        End If

                        ' In clearance mode only the grown outline is painted; the end pads are
                        ' drawn only in copper mode.
                        If drawClearance = True Then
                            e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                        Else
                            ' Copper is two end pads, each (length - length2) / 2 long, with a gap
                            ' of length2 between them. For example, length 3 and length2 1 give
                            ' two pads 1000 tall, one at the top and one at the bottom, with a
                            ' 1000 gap between them.
                            fillRectangle.Width = partObject.part.width * 1000
                            fillRectangle.Height = (partObject.part.length - partObject.part.length2) / 2 * 1000
                            fillRectangle.X = partObject.part.positionX / 10 - fillRectangle.Width + origin.X
                            fillRectangle.Y = partObject.part.positionY / 10 - partObject.part.length * 1000 + origin.Y
                            If mirror = True Then
                                fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                            End If
                            e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                            ' Only Y changes for the bottom pad. Mirroring moves X alone, so the X
                            ' already mirrored for the top pad stays correct and no second mirror
                            ' is needed.
                            fillRectangle.Y = partObject.part.positionY / 10 - fillRectangle.Height + origin.Y
                            e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                        End If
                    Else
                        ' Horizontal bodies swap the axes: length runs along X and width along Y.
                        ' The same right and bottom edge anchoring applies.
                        shapeLength = partObject.part.width * 1000
                        shapeWidth = partObject.part.length * 1000
                        xPosition = partObject.part.positionX / 10 - shapeWidth + origin.X
                        yPosition = partObject.part.positionY / 10 - shapeLength + origin.Y

                        outlinePoints(0).X = xPosition - Selrorio.Frmmain.copperPourGap
                        outlinePoints(0).Y = yPosition - Selrorio.Frmmain.copperPourGap

                        outlinePoints(1).X = xPosition + shapeWidth + Selrorio.Frmmain.copperPourGap
                        outlinePoints(1).Y = outlinePoints(0).Y

                        outlinePoints(2).X = outlinePoints(1).X
                        outlinePoints(2).Y = yPosition + shapeLength + Selrorio.Frmmain.copperPourGap

                        outlinePoints(3).X = outlinePoints(0).X
                        outlinePoints(3).Y = outlinePoints(2).Y

                        If mirror = True Then
                            outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                        End If

                        If drawClearance = True Then
                            e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                        Else
                            ' The two end pads now sit left and right. Each is (length - length2)
                            ' / 2 wide and spans the full body height.
                            fillRectangle.Width = (partObject.part.length - partObject.part.length2) / 2 * 1000
                            fillRectangle.Height = partObject.part.width * 1000
                            fillRectangle.X = partObject.part.positionX / 10 - partObject.part.length * 1000 + origin.X
                            fillRectangle.Y = partObject.part.positionY / 10 - fillRectangle.Height + origin.Y
                            If mirror = True Then
                                fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                            End If
                            e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                            ' The right pad changes X. This overwrites the mirrored value, so the
                            ' rectangle must be mirrored again before it is filled.
                            fillRectangle.X = partObject.part.positionX / 10 - fillRectangle.Width + origin.X
                            If mirror = True Then
                                fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                            End If
                            e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                        End If
                    End If
                End If

            ' A diagonal line is stored as four corner offsets from the part position, so the
            ' copper is a general quadrilateral rather than an axis-aligned rectangle.
            Case Is = Selrorio.Frmmain.DiagonalMicrostriplinee
                Dim microstripPoints(3) As PointF
                Dim keepoutPoints(3) As PointF 'This is the points on the keepout perimeter

                ' Each corner is the part position plus its own stored point. Unlike the other
                ' cases, these values are not divided by 10 and the layer origin is not added.
                microstripPoints(0).X = partObject.part.positionX + partObject.part.point1.X
                microstripPoints(0).Y = partObject.part.positionY + partObject.part.point1.Y
                microstripPoints(1).X = partObject.part.positionX + partObject.part.point2.X
                microstripPoints(1).Y = partObject.part.positionY + partObject.part.point2.Y
                microstripPoints(2).X = partObject.part.positionX + partObject.part.point3.X
                microstripPoints(2).Y = partObject.part.positionY + partObject.part.point3.Y
                microstripPoints(3).X = partObject.part.positionX + partObject.part.point4.X
                microstripPoints(3).Y = partObject.part.positionY + partObject.part.point4.Y

                ' The keepout quadrilateral is worked out from the strip corners and
                ' referencePoint. It is the polygon painted in clearance mode.
                OffsetCopperPourPoints(partObject.part, microstripPoints, keepoutPoints, referencePoint)
                'microstripPoints: The points forming the Microstrip
                'keepoutPoints: The points forming the keepout
                If mirror = True Then
                    ' Both polygons are mirrored even though only one of them is drawn. This keeps
                    ' the strip and its keepout in the same frame.
                    microstripPoints = MirrorPointArray(microstripPoints, mirrorWidth, origin.X)
                    keepoutPoints = MirrorPointArray(keepoutPoints, mirrorWidth, origin.X)
                End If

                If drawClearance = True Then
                    e.Graphics.FillPolygon(backgroundBrush, keepoutPoints)
                Else
                    e.Graphics.FillPolygon(foregroundBrush, microstripPoints)
                End If

            ' Straight lines and vias share the rectangle geometry. A via also gets a round hole
            ' painted at its centre.
            Case Is = Selrorio.Frmmain.Microstriplinee, Selrorio.Frmmain.Viass
                If partObject.part.orientationVertical = True Then

                    shapeWidth = partObject.part.width * 1000
                    shapeLength = partObject.part.length * 1000
                    ' As with bodies, the position marks the right and bottom edges, so the
                    ' top-left corner is the position minus the size.
                    xPosition = partObject.part.positionX / 10 - shapeWidth + origin.X
                    yPosition = partObject.part.positionY / 10 - shapeLength + origin.Y

                    ' The clearance starts as the line grown by copperPourGap on all sides; the
                    ' node checks below may pull the ends back in.
                    outlinePoints(0).X = xPosition - Selrorio.Frmmain.copperPourGap
                    outlinePoints(0).Y = yPosition - Selrorio.Frmmain.copperPourGap

                    outlinePoints(1).X = xPosition + shapeWidth + Selrorio.Frmmain.copperPourGap
                    outlinePoints(1).Y = outlinePoints(0).Y

                    outlinePoints(2).X = outlinePoints(1).X
                    outlinePoints(2).Y = yPosition + shapeLength + Selrorio.Frmmain.copperPourGap

                    outlinePoints(3).X = outlinePoints(0).X
                    outlinePoints(3).Y = outlinePoints(2).Y
                    ' When node1 is connected and pour is enabled for it, the top edge of the
                    ' clearance is pulled back to the copper edge. No gap is then cleared beyond
                    ' that end, so pour can meet the line there.
                    If partObject.part.node1 <> 0 And partObject.part.copperPourNode1Flag = True Then
                        outlinePoints(0).Y = yPosition
                        outlinePoints(1).Y = outlinePoints(0).Y
                    End If

                    ' The same rule applies to node2 at the bottom end of a vertical line.
                    If partObject.part.node2 <> 0 And partObject.part.copperPourNode2Flag = True Then
                        outlinePoints(2).Y = yPosition + shapeLength
                        outlinePoints(3).Y = outlinePoints(2).Y
                    End If

                    ' Points and rectangle are mirrored separately because each feeds a different
                    ' fill call below.
                    If mirror = True Then
                        outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                    End If
                    fillRectangle.X = xPosition
                    fillRectangle.Y = yPosition
                    fillRectangle.Width = shapeWidth
                    fillRectangle.Height = shapeLength

                    If mirror = True Then
                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                    End If

                    ' A via's clearance is painted only when pour is off for the layer being
                    ' drawn; a plain line always gets its clearance.
                    If drawClearance = True Then

                        If partObject.part.partType = Selrorio.Frmmain.Viass Then

                            If topLayer = True Then
                                If partObject.part.topCopperPourFlag = False Then
                                    e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                                End If
                            Else
                                If partObject.part.bottomCopperPourFlag = False Then
                                    e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                                End If
                            End If
                        Else
                            e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                        End If
                    Else
                        ' Copper mode fills only the unexpanded line rectangle; the node trimming
                        ' affects the clearance outline alone.
                        e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                    End If

                    ' The via hole is painted in both modes, always in the background colour, so
                    ' it stays open over copper or clearance.
                    If partObject.part.partType = Selrorio.Frmmain.Viass Then
                        ' The hole is diameter * 1000 across and centred in the via rectangle. The
                        ' left edge is positionX/10 - (d + w) / 2, which is the rectangle centre
                        ' minus half the hole. For example, w 4000 and d 2000 put the hole 1000
                        ' inside each side.
                        shapeRectangle.Width = partObject.vias.diameter * 1000
                        shapeRectangle.Height = partObject.vias.diameter * 1000
                        shapeRectangle.X = partObject.part.positionX / 10 - (shapeRectangle.Width + shapeWidth) / 2 + origin.X
                        shapeRectangle.Y = partObject.part.positionY / 10 - (shapeRectangle.Height + shapeLength) / 2 + origin.Y
                        If mirror = True Then
                            shapeRectangle = MirrorRectangleHorizontally(shapeRectangle, mirrorWidth, origin.X)
                        End If
                        e.Graphics.FillEllipse(backgroundBrush, shapeRectangle)
                    End If
                Else
                    ' Horizontal lines swap the axes as bodies do: length runs along X and width
                    ' along Y.
                    shapeLength = partObject.part.width * 1000
                    shapeWidth = partObject.part.length * 1000
                    xPosition = partObject.part.positionX / 10 - shapeWidth + origin.X
                    yPosition = partObject.part.positionY / 10 - shapeLength + origin.Y

                    outlinePoints(0).X = xPosition - Selrorio.Frmmain.copperPourGap
                    outlinePoints(0).Y = yPosition - Selrorio.Frmmain.copperPourGap

                    outlinePoints(1).X = xPosition + shapeWidth + Selrorio.Frmmain.copperPourGap
                    outlinePoints(1).Y = outlinePoints(0).Y

                    outlinePoints(2).X = outlinePoints(1).X
                    outlinePoints(2).Y = yPosition + shapeLength + Selrorio.Frmmain.copperPourGap

                    outlinePoints(3).X = outlinePoints(0).X
                    outlinePoints(3).Y = outlinePoints(2).Y
                    ' In horizontal lines node1 is the left end and node2 the right end. A
                    ' connected, poured node pulls that side of the clearance back to the copper
                    ' edge.
                    If partObject.part.node1 <> 0 And partObject.part.copperPourNode1Flag = True Then
                        outlinePoints(0).X = xPosition
                        outlinePoints(3).X = outlinePoints(0).X
                    End If
                    If partObject.part.node2 <> 0 And partObject.part.copperPourNode2Flag = True Then
                        outlinePoints(1).X = xPosition + shapeWidth
                        outlinePoints(2).X = outlinePoints(1).X
                    End If

                    If mirror = True Then
                        outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                    End If

                    fillRectangle.X = xPosition
                    fillRectangle.Y = yPosition
                    fillRectangle.Width = shapeWidth
                    fillRectangle.Height = shapeLength

                    If mirror = True Then
                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                    End If
                    If drawClearance = True Then

                        ' As in the vertical orientation, the layer's pour flag decides whether the
                        ' clearance is drawn for a via only; a line always gets one.
                        If topLayer = True Then
                            If partObject.part.topCopperPourFlag = False Or partObject.part.partType <> Selrorio.Frmmain.Viass Then
                                e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                            End If
                        Else
                            If partObject.part.bottomCopperPourFlag = False Or partObject.part.partType <> Selrorio.Frmmain.Viass Then
                                e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                            End If
                        End If
                    Else
                        e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                    End If

                    ' This is the same hole as in the vertical branch. Because shapeWidth and
                    ' shapeLength were swapped consistently, the formula still centres the hole.
                    If partObject.part.partType = Selrorio.Frmmain.Viass Then
                        shapeRectangle.Width = partObject.vias.diameter * 1000
                        shapeRectangle.Height = partObject.vias.diameter * 1000
                        shapeRectangle.X = partObject.part.positionX / 10 - (shapeRectangle.Width + shapeWidth) / 2 + origin.X
                        shapeRectangle.Y = partObject.part.positionY / 10 - (shapeRectangle.Height + shapeLength) / 2 + origin.Y
                        If mirror = True Then
                            shapeRectangle = MirrorRectangleHorizontally(shapeRectangle, mirrorWidth, origin.X)
                        End If
                        e.Graphics.FillEllipse(backgroundBrush, shapeRectangle)
                    End If
                End If

            ' A coupled line is two parallel strips of equal size. Each is drawn like a single
            ' line: the first strip uses nodes 1 and 2, the second nodes 3 and 4.
            Case Is = Selrorio.Frmmain.Microstripcoupledd

                If partObject.part.orientationVertical = True Then

                    shapeWidth = partObject.part.width * 1000
                    shapeLength = partObject.part.length * 1000
                    xPosition = partObject.part.positionX / 10 - shapeWidth + origin.X
                    yPosition = partObject.part.positionY / 10 - shapeLength + origin.Y

                    outlinePoints(0).X = xPosition - Selrorio.Frmmain.copperPourGap
                    outlinePoints(0).Y = yPosition - Selrorio.Frmmain.copperPourGap

                    outlinePoints(1).X = xPosition + shapeWidth + Selrorio.Frmmain.copperPourGap
                    outlinePoints(1).Y = outlinePoints(0).Y

                    outlinePoints(2).X = outlinePoints(1).X
                    outlinePoints(2).Y = yPosition + shapeLength + Selrorio.Frmmain.copperPourGap

                    outlinePoints(3).X = outlinePoints(0).X
                    outlinePoints(3).Y = outlinePoints(2).Y

                    ' For the first strip, node1 trims the top of the clearance and node2 the
                    ' bottom, as for a single vertical line.
                    If partObject.part.node1 <> 0 And partObject.part.copperPourNode1Flag = True Then
                        outlinePoints(0).Y = yPosition
                        outlinePoints(1).Y = outlinePoints(0).Y
                    End If
                    If partObject.part.node2 <> 0 And partObject.part.copperPourNode2Flag = True Then
                        outlinePoints(2).Y = yPosition + shapeLength
                        outlinePoints(3).Y = outlinePoints(2).Y
                    End If
                    If mirror = True Then
                        outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                    End If
                    fillRectangle.X = xPosition
                    fillRectangle.Y = yPosition
                    fillRectangle.Width = shapeWidth
                    fillRectangle.Height = shapeLength

                    If mirror = True Then
                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                    End If

                    ' Unlike vias, coupled lines always paint their clearance, whatever the
                    ' layer's pour flags.
                    If drawClearance = True Then
                        e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                    Else
                        e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                    End If

                    Dim traceSpacing As Single 'Spacing between traces
                    ' traceSpacing is the distance between the left edges of the two strips. For
                    ' example, width 2 and separation 1 give 3000: the first strip spans
                    ' positionX/10 - 2000 to positionX/10, and the second spans -5000 to -3000,
                    ' leaving a 1000 gap between them.
                    traceSpacing = (partObject.part.separation + partObject.part.width) * 1000
                    ' Only X moves for the second vertical strip; yPosition is kept from the first
                    ' strip, so both strips share the same ends.
                    xPosition = partObject.part.positionX / 10 - shapeWidth - traceSpacing + origin.X
                    outlinePoints(0).X = xPosition - Selrorio.Frmmain.copperPourGap
                    outlinePoints(0).Y = yPosition - Selrorio.Frmmain.copperPourGap

                    outlinePoints(1).X = xPosition + shapeWidth + Selrorio.Frmmain.copperPourGap
                    outlinePoints(1).Y = outlinePoints(0).Y

                    outlinePoints(2).X = outlinePoints(1).X
                    outlinePoints(2).Y = yPosition + shapeLength + Selrorio.Frmmain.copperPourGap

                    outlinePoints(3).X = outlinePoints(0).X
                    outlinePoints(3).Y = outlinePoints(2).Y

                    ' The second strip's ends are trimmed by nodes 3 and 4 in place of 1 and 2.
                    If partObject.part.node3 <> 0 And partObject.part.copperPourNode3Flag = True Then
                        outlinePoints(0).Y = yPosition
                        outlinePoints(1).Y = outlinePoints(0).Y
                    End If
                    If partObject.part.node4 <> 0 And partObject.part.copperPourNode4Flag = True Then
                        outlinePoints(2).Y = yPosition + shapeLength
                        outlinePoints(3).Y = outlinePoints(2).Y
                    End If
                    If mirror = True Then
                        outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                    End If
                    fillRectangle.X = xPosition
                    fillRectangle.Y = yPosition
                    fillRectangle.Width = shapeWidth
                    fillRectangle.Height = shapeLength

                    If mirror = True Then
                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                    End If
                    If drawClearance = True Then
                        e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                    Else
                        e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                    End If
                Else
                    ' Horizontal coupled lines lay both strips along X and stack them in Y.
                    shapeLength = partObject.part.width * 1000
                    shapeWidth = partObject.part.length * 1000
                    xPosition = partObject.part.positionX / 10 - shapeWidth + origin.X
                    yPosition = partObject.part.positionY / 10 - shapeLength + origin.Y

                    outlinePoints(0).X = xPosition - Selrorio.Frmmain.copperPourGap
                    outlinePoints(0).Y = yPosition - Selrorio.Frmmain.copperPourGap

                    outlinePoints(1).X = xPosition + shapeWidth + Selrorio.Frmmain.copperPourGap
                    outlinePoints(1).Y = outlinePoints(0).Y

                    outlinePoints(2).X = outlinePoints(1).X
                    outlinePoints(2).Y = yPosition + shapeLength + Selrorio.Frmmain.copperPourGap

                    outlinePoints(3).X = outlinePoints(0).X
                    outlinePoints(3).Y = outlinePoints(2).Y

                    ' For the first horizontal strip, node1 trims the left end of the clearance
                    ' and node2 the right end.
                    If partObject.part.node1 <> 0 And partObject.part.copperPourNode1Flag = True Then
                        outlinePoints(0).X = xPosition
                        outlinePoints(3).X = outlinePoints(0).X
                    End If
                    If partObject.part.node2 <> 0 And partObject.part.copperPourNode2Flag = True Then
                        outlinePoints(1).X = xPosition + shapeWidth
                        outlinePoints(2).X = outlinePoints(1).X
                    End If

                    If mirror = True Then
                        outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                    End If

                    fillRectangle.X = xPosition
                    fillRectangle.Y = yPosition
                    fillRectangle.Width = shapeWidth
                    fillRectangle.Height = shapeLength

                    If mirror = True Then
                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                    End If

                    If drawClearance = True Then
                        e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                    Else
                        e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                    End If

                    Dim traceSpacing As Single 'Spacing between traces

                    traceSpacing = (partObject.part.separation + partObject.part.width) * 1000

                    ' The second horizontal strip moves up by traceSpacing. xPosition is kept, so
                    ' both strips start and end at the same X.
                    yPosition = partObject.part.positionY / 10 - shapeLength - traceSpacing + origin.Y

                    outlinePoints(0).X = xPosition - Selrorio.Frmmain.copperPourGap
                    outlinePoints(0).Y = yPosition - Selrorio.Frmmain.copperPourGap

                    outlinePoints(1).X = xPosition + shapeWidth + Selrorio.Frmmain.copperPourGap
                    outlinePoints(1).Y = outlinePoints(0).Y

                    outlinePoints(2).X = outlinePoints(1).X
                    outlinePoints(2).Y = yPosition + shapeLength + Selrorio.Frmmain.copperPourGap

                    outlinePoints(3).X = outlinePoints(0).X
                    outlinePoints(3).Y = outlinePoints(2).Y
                    ' Nodes 3 and 4 trim the left and right ends of the second strip.
                    If partObject.part.node3 <> 0 And partObject.part.copperPourNode3Flag = True Then
                        outlinePoints(0).X = xPosition
                        outlinePoints(3).X = outlinePoints(0).X
                    End If
                    If partObject.part.node4 <> 0 And partObject.part.copperPourNode4Flag = True Then
                        outlinePoints(1).X = xPosition + shapeWidth
                        outlinePoints(2).X = outlinePoints(1).X
                    End If
                    If mirror = True Then
                        outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                    End If
                    fillRectangle.X = xPosition
                    fillRectangle.Y = yPosition
                    fillRectangle.Width = shapeWidth
                    fillRectangle.Height = shapeLength

                    If mirror = True Then
                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                    End If

                    If drawClearance = True Then
                        e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                    Else
                        e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                    End If
                End If

            ' Junctions are drawn by how many joints they have. The count decides whether the
            ' copper is a trimmed rectangle, a full rectangle or a triangle.
            Case Is = Selrorio.Frmmain.Junctionn

                ' The joint count is recomputed on every draw and stored on the part. The Select
                ' Case below reads the stored value.
                Dim jointCount As Single = Selrorio.Frmmain.LayoutBoxMain.ReturnNoOfJoints(partObject.part)
                partObject.part.junctionConnections = jointCount
                shapeWidth = partObject.part.width * 1000
                shapeLength = partObject.part.length * 1000
                xPosition = partObject.part.positionX / 10 - shapeWidth + origin.X
                yPosition = partObject.part.positionY / 10 - shapeLength + origin.Y

                shapeRectangle.X = xPosition
                shapeRectangle.Y = yPosition
                shapeRectangle.Width = shapeWidth
                shapeRectangle.Height = shapeLength

                ' Only three-joint junctions replace their rectangle with the one returned by
                ' ReturnJunctionRectangle. Other counts keep the plain width-by-length box.
                If jointCount = 3 Then

                    shapeRectangle = Selrorio.Frmmain.LayoutBoxMain.ReturnJunctionRectangle(partObject.part, shapeRectangle, 1, 1000)

                End If

                ' The working size and position are reloaded from the rectangle that may have been
                ' replaced, so the outline and the fills below follow it.
                shapeWidth = shapeRectangle.Width
                shapeLength = shapeRectangle.Height
                xPosition = shapeRectangle.X
                yPosition = shapeRectangle.Y

                ' The default clearance is again the rectangle grown by copperPourGap. Three-joint
                ' junctions use it as it is, four-joint ones replace it, and two-joint ones
                ' receive a new outline from ComputeCopperPourPoints.
                outlinePoints(0).X = xPosition - Selrorio.Frmmain.copperPourGap
                outlinePoints(0).Y = yPosition - Selrorio.Frmmain.copperPourGap

                outlinePoints(1).X = xPosition + shapeWidth + Selrorio.Frmmain.copperPourGap
                outlinePoints(1).Y = outlinePoints(0).Y

                outlinePoints(2).X = outlinePoints(1).X
                outlinePoints(2).Y = yPosition + shapeLength + Selrorio.Frmmain.copperPourGap

                outlinePoints(3).X = outlinePoints(0).X
                outlinePoints(3).Y = outlinePoints(2).Y

                ' Only counts of 2, 3 and 4 draw anything; any other joint count leaves the
                ' junction unprinted.
                Select Case partObject.part.junctionConnections
                    Case Is = 3

                        ' With three joints, each connected node with pour enabled pulls one side
                        ' back to the copper edge: node1 the top, node2 the bottom, node3 the
                        ' left, node4 the right.
                        If partObject.part.node1 <> 0 And partObject.part.copperPourNode1Flag = True Then
                            outlinePoints(0).Y = yPosition
                            outlinePoints(1).Y = yPosition
                        End If
                        If partObject.part.node2 <> 0 And partObject.part.copperPourNode2Flag = True Then
                            outlinePoints(2).Y = yPosition + shapeLength
                            outlinePoints(3).Y = yPosition + shapeLength
                        End If
                        If partObject.part.node3 <> 0 And partObject.part.copperPourNode3Flag = True Then
                            outlinePoints(0).X = xPosition
                            outlinePoints(3).X = xPosition
                        End If
                        If partObject.part.node4 <> 0 And partObject.part.copperPourNode4Flag = True Then
                            outlinePoints(1).X = xPosition + shapeWidth
                            outlinePoints(2).X = xPosition + shapeWidth
                        End If
                        If mirror = True Then
                            outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                        End If

                        fillRectangle.X = xPosition
                        fillRectangle.Y = yPosition
                        fillRectangle.Width = shapeWidth
                        fillRectangle.Height = shapeLength

                        ' Copper here is filled from shapeRectangle. When mirroring, the mirrored
                        ' rectangle is copied into it; otherwise it already holds the same values
                        ' as fillRectangle.
                        If mirror = True Then
                            fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                            shapeRectangle = fillRectangle
                        End If
                        fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                        If drawClearance = True Then
                            e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                        Else
                            e.Graphics.FillRectangle(foregroundBrush, shapeRectangle)
                        End If

                    ' A four-joint junction gets no gap at all. Its clearance outline is exactly
                    ' the copper rectangle, so pour meets it on every side.
                    Case Is = 4

                        outlinePoints(0).X = xPosition
                        outlinePoints(0).Y = yPosition
                        outlinePoints(1).X = xPosition + shapeWidth
                        outlinePoints(1).Y = outlinePoints(0).Y
                        outlinePoints(2).X = outlinePoints(1).X
                        outlinePoints(2).Y = yPosition + shapeLength
                        outlinePoints(3).X = outlinePoints(0).X
                        outlinePoints(3).Y = outlinePoints(2).Y

                        If mirror = True Then
                            outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                        End If
                        fillRectangle.X = xPosition
                        fillRectangle.Y = yPosition
                        fillRectangle.Width = shapeWidth
                        fillRectangle.Height = shapeLength
                        If mirror = True Then
                            fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                        End If
                        If drawClearance = True Then
                            e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                        Else
                            e.Graphics.FillRectangle(foregroundBrush, fillRectangle)
                        End If

                    ' A two-joint junction is drawn as a triangle. ComputeCopperPourPoints
                    ' supplies its three corners and the clearance outline from the junction
                    ' rectangle.
                    Case Is = 2

                        Dim copperRectangle As New System.Drawing.RectangleF

                        copperRectangle.X = xPosition
                        copperRectangle.Y = yPosition
                        copperRectangle.Width = shapeWidth
                        copperRectangle.Height = shapeLength

                        ComputeCopperPourPoints(partObject.part, copperRectangle, cornerPoint1, cornerPoint2, cornerPoint3, outlinePoints)

                        ' The triangle corners are copied into their own array so that FillPolygon
                        ' can draw them as one shape.
                        Dim trianglePoints(2) As PointF

                        trianglePoints(0) = cornerPoint1
                        trianglePoints(1) = cornerPoint2
                        trianglePoints(2) = cornerPoint3

                        If mirror = True Then
                            outlinePoints = MirrorPointArray(outlinePoints, mirrorWidth, origin.X)
                        End If
                        fillRectangle.X = xPosition
                        fillRectangle.Y = yPosition
                        fillRectangle.Width = shapeWidth
                        fillRectangle.Height = shapeLength
                        If mirror = True Then
                            fillRectangle = MirrorRectangleHorizontally(fillRectangle, mirrorWidth, origin.X)
                        End If
                        ' Only outlinePoints is mirrored before this test. The triangle is
                        ' mirrored inside the copper branch, the only place it is used.
                        If drawClearance = True Then
                            e.Graphics.FillPolygon(backgroundBrush, outlinePoints)
                        Else
                            If mirror = True Then
                                trianglePoints = MirrorPointArray(trianglePoints, mirrorWidth, origin.X)
                            End If
                            e.Graphics.FillPolygon(foregroundBrush, trianglePoints)
                        End If
                End Select
        End Select
        ' The pen and brushes are created on every call, so they are released here. This keeps
        ' repeated page draws from holding GDI resources.
        outlinePen.Dispose()
        foregroundBrush.Dispose()
        backgroundBrush.Dispose()
    End Sub

End Module
End Namespace
