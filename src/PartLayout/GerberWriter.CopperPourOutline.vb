' Writes the copper outline of one layout part to an already open text writer. When copperPour is
' True the shape is the part's copper-pour clearance, and when it is False it is the part's own
' copper. The method branches on partObject.part.partType and builds the vertices in layout units.
' It emits each shape as an opening line, a start vertex, continuation vertices that return to the
' start, and a closing line, all taken from ResourceStrings. When copperPour is False, the shared
' Selrorio.Frmmain.copperPourGap is set to zero for the call and put back at the end, so the same
' corner formulas yield the bare outline. Every Y written is A4PaperY minus the vertex's layout Y,
' which turns the downward layout axis into an upward output axis.
Option Compare Text

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports LogicNP.CryptoLicensing
Imports System.IO.IsolatedStorage

Namespace PartLayout
Partial Module GerberWriter
    ''' <summary>
    ''' Handles one part per call. topLayer is read only for Viass parts, and copperPour chooses
    ''' between pour and bare geometry for most part types. Nothing here opens, flushes or closes
    ''' the writer, and it writes no header, so the caller must have the stream positioned where
    ''' these records belong.
    ''' </summary>
    Public Sub WriteCopperPour(ByRef writer As System.IO.StreamWriter, ByRef partObject As Selrorio.partObjectClass, ByVal copperPour As Boolean, ByVal topLayer As Boolean)

        ' Holds the four corners of the current rectangle in layout orientation, where Y grows
        ' downward: index 0 is top-left, 1 top-right, 2 bottom-right and 3 bottom-left. The array
        ' is reused across cases, and the coupled-line case uses it for both strips, so each
        ' outline must be written before the array is refilled.
        Dim pourPoints(3) As System.Drawing.PointF
        ' partRectangle is the part body in the scale passed to FormatMicrons: positions are
        ' divided by 10 and sizes are multiplied by 1000. copperPourRectangle is scratch space for
        ' device pads and junction rectangles.
        Dim partRectangle, copperPourRectangle As System.Drawing.RectangleF
        ' Is given a value only when copperPour is False, and is read back only under the same
        ' condition at the end of the method.
        Dim savedCopperPourGap As Single
        Dim pourList As New ArrayList

        ' Zeroing the shared gap makes every plus-or-minus copperPourGap term below drop out, so
        ' the pour formulas give the exact part outline. Because the field lives on
        ' Selrorio.Frmmain, other code that reads it while this method runs sees 0 until the
        ' restore at the end. The value must be saved before it is cleared, and the geometry below
        ' must be computed after that.
        If copperPour = False Then
            savedCopperPourGap = Selrorio.Frmmain.copperPourGap
            Selrorio.Frmmain.copperPourGap = 0
        End If

        ' Part types that match none of the cases below produce no output, and the gap is still
        ' restored afterwards.
        Select Case partObject.part.partType
            ' Microstriplinee, Viass and Lumpedd parts share one rectangle-building path. The
            ' decision about what to write for each of them is made after the corners are known.
            Case Is = Selrorio.Frmmain.Microstriplinee, Selrorio.Frmmain.Viass, Selrorio.Frmmain.Lumpedd
                ' In the vertical orientation, the part's width runs along X and its length along
                ' Y. The horizontal branch swaps the two, so the same corner code serves both
                ' orientations.
                If partObject.part.orientationVertical = True Then
                    partRectangle.Width = partObject.part.width * 1000
                    partRectangle.Height = partObject.part.length * 1000
                    ' positionX and positionY mark the bottom-right corner, so the rectangle grows
                    ' up and to the left from it. For example, a length of 2 and a width of 0.5
                    ' give Width 500 and Height 2000; with positionX 30000 and positionY 40000, X
                    ' = 3000 - 500 = 2500 and Y = 4000 - 2000 = 2000.
                    partRectangle.X = partObject.part.positionX / 10 - partRectangle.Width
                    partRectangle.Y = partObject.part.positionY / 10 - partRectangle.Height

                    ' Each corner is pushed outward by the gap on both axes. Continuing the
                    ' example with a gap of 100, corner 0 becomes (2400, 1900) and corner 2
                    ' becomes (3100, 4100). When copperPour is False the gap is 0, so the corners
                    ' equal the part rectangle.
                    pourPoints(0).X = partRectangle.X - Selrorio.Frmmain.copperPourGap
                    pourPoints(0).Y = partRectangle.Y - Selrorio.Frmmain.copperPourGap
                    pourPoints(1).X = partRectangle.X + partRectangle.Width + Selrorio.Frmmain.copperPourGap
                    pourPoints(1).Y = pourPoints(0).Y
                    pourPoints(2).X = pourPoints(1).X
                    pourPoints(2).Y = partRectangle.Y + partRectangle.Height + Selrorio.Frmmain.copperPourGap
                    pourPoints(3).X = pourPoints(0).X
                    pourPoints(3).Y = pourPoints(2).Y

                    ' At the node1 end, which is the top edge in this orientation, the clearance
                    ' is dropped when node1 is set and its pour flag is set. Both top corners move
                    ' back to the part's own top edge, so the outline is flush with the part
                    ' there. VB's And evaluates both operands.
                    If CType(partObject.part.node1, Boolean) And (CType(partObject.part.copperPourNode1Flag, Boolean) = True) Then
                        pourPoints(0).Y = partRectangle.Y
                        pourPoints(1).Y = pourPoints(0).Y
                    End If

                    ' The node2 end is the bottom edge in this orientation. The bottom corners
                    ' return to partRectangle.Y + Height, which removes the gap only on that side.
                    If (CType(partObject.part.node2, Boolean) = True) And (CType(partObject.part.copperPourNode2Flag, Boolean) = True) Then
                        pourPoints(2).Y = partRectangle.Y + partRectangle.Height
                        pourPoints(3).Y = pourPoints(2).Y
                    End If
                Else
                    ' Horizontal layout puts the length along X, so the node ends become the left
                    ' and right edges instead of the top and bottom.
                    partRectangle.Width = partObject.part.length * 1000
                    partRectangle.Height = partObject.part.width * 1000
                    ' The same bottom-right anchoring applies here. For example, a length of 2 and
                    ' a width of 0.5 with positionX 30000 and positionY 10000 give Width 2000,
                    ' Height 500, X = 1000 and Y = 500.
                    partRectangle.X = partObject.part.positionX / 10 - partRectangle.Width
                    partRectangle.Y = partObject.part.positionY / 10 - partRectangle.Height

                    pourPoints(0).X = partRectangle.X - Selrorio.Frmmain.copperPourGap
                    pourPoints(0).Y = partRectangle.Y - Selrorio.Frmmain.copperPourGap
                    pourPoints(1).X = partRectangle.X + partRectangle.Width + Selrorio.Frmmain.copperPourGap
                    pourPoints(1).Y = pourPoints(0).Y
                    pourPoints(2).X = pourPoints(1).X
                    pourPoints(2).Y = partRectangle.Y + partRectangle.Height + Selrorio.Frmmain.copperPourGap
                    pourPoints(3).X = pourPoints(0).X
                    pourPoints(3).Y = pourPoints(2).Y

                    ' In the horizontal orientation node1 is the left edge, so only corners 0 and
                    ' 3 lose their X clearance.
                    If CType(partObject.part.node1, Boolean) And (CType(partObject.part.copperPourNode1Flag, Boolean) = True) Then
                        pourPoints(0).X = partRectangle.X
                        pourPoints(3).X = pourPoints(0).X
                    End If

                    ' node2 is the right edge, so corners 1 and 2 go back to X + Width, and the
                    ' top and bottom clearances stay in place.
                    If CType(partObject.part.node2, Boolean) And (CType(partObject.part.copperPourNode2Flag, Boolean) = True) Then
                        pourPoints(1).X = partRectangle.X + partRectangle.Width
                        pourPoints(2).X = pourPoints(1).X
                    End If
                End If

                ' Every Microstriplinee and Viass part passes this test for either value of
                ' copperPour. A Lumpedd part passes only when copperPour is True. A Lumpedd part
                ' with copperPour False falls through to the two-pad branch below.
                If (partObject.part.partType <> Selrorio.Frmmain.Lumpedd) Or (copperPour = True) Then
                    ' A via is written once for each layer call. topLayer decides which of the
                    ' part's per-layer pour flags suppresses the outline.
                    If partObject.part.partType = Selrorio.Frmmain.Viass Then
                        If topLayer = True Then
                            ' The outline is written only while topCopperPourFlag converts to
                            ' False. When the flag is set, this via contributes nothing to the
                            ' top-layer output.
                            If Not CType(partObject.part.topCopperPourFlag, Boolean) Then
                                ' The opening line is followed by five vertex lines and then a
                                ' closing line. This layout is repeated for every polygon in the
                                ' method.
                                writer.WriteLine(ResourceStrings.GetString(58003))
                                ' The first vertex uses the 57937 suffix, and every later vertex
                                ' uses 57946. For example, with printingOriginOffsetTop at (50,
                                ' 60) and corner 0 at (2400, 1900), X is 2450 and Y is A4PaperY -
                                ' 1960.
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57937))
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(1).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(1).Y)) & ResourceStrings.GetString(57946))
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(2).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(2).Y)) & ResourceStrings.GetString(57946))
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(3).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(3).Y)) & ResourceStrings.GetString(57946))
                                ' Corner 0 is written again so that the vertex list ends where it
                                ' started, which closes the rectangle.
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57946))
                                ' Ends the polygon that was opened by the 58003 line.
                                writer.WriteLine(ResourceStrings.GetString(58012))
                            End If
                        Else
                            ' Bottom-layer vias are handled the same way, gated on
                            ' bottomCopperPourFlag. Their coordinates are built exactly as in the
                            ' top-layer branch, including printingOriginOffsetTop.
                            If Not CType(partObject.part.bottomCopperPourFlag, Boolean) Then
                                writer.WriteLine(ResourceStrings.GetString(58003))
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57937))
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(1).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(1).Y)) & ResourceStrings.GetString(57946))
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(2).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(2).Y)) & ResourceStrings.GetString(57946))
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(3).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(3).Y)) & ResourceStrings.GetString(57946))
                                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57946))
                                writer.WriteLine(ResourceStrings.GetString(58012))
                            End If
                        End If
                    Else
                        ' Microstriplinee parts for both values of copperPour, and Lumpedd parts
                        ' when copperPour is True, write the single rectangle computed above.
                        writer.WriteLine(ResourceStrings.GetString(58003))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57937))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(1).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(1).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(2).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(2).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(3).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(3).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(58012))
                    End If
                Else
                    ' This branch is reached only by a Lumpedd part with copperPour False, so this
                    ' test always holds here.
                    If partObject.part.partType = Selrorio.Frmmain.Lumpedd Then
                        ' A bare lumped part is written as two pads, one at each end, and the
                        ' middle section of length2 is left out.
                        Dim copperPourPadRectangle1, copperPourPadRectangle2 As System.Drawing.RectangleF
                        Dim copperPourPointArray1(3), copperPourPointArray2(3) As System.Drawing.PointF

                        If partObject.part.orientationVertical = True Then
                            copperPourPadRectangle1 = partRectangle
                            ' Each pad covers half of what remains after length2 is removed. For
                            ' example, length 3 and length2 1 give a pad height of (3 - 1) / 2 *
                            ' 1000 = 1000. With positionY 40000 the part spans 1000 to 4000, pad 1
                            ' covers 1000 to 2000, and pad 2 covers 3000 to 4000.
                            copperPourPadRectangle1.Height = (partObject.part.length - partObject.part.length2) / 2 * 1000
                            copperPourPadRectangle2 = copperPourPadRectangle1
                            ' Anchoring pad 2 at positionY / 10 minus its height places its bottom
                            ' edge on the part's bottom edge, in the same way partRectangle is
                            ' anchored.
                            copperPourPadRectangle2.Y = partObject.part.positionY / 10 - copperPourPadRectangle1.Height
                        Else
                            copperPourPadRectangle1 = partRectangle
                            ' This is the horizontal counterpart. Pads are cut along X, pad 1
                            ' keeps the part's left edge, and pad 2's right edge sits at positionX
                            ' / 10.
                            copperPourPadRectangle1.Width = (partObject.part.length - partObject.part.length2) / 2 * 1000
                            copperPourPadRectangle2 = copperPourPadRectangle1
                            copperPourPadRectangle2.X = partObject.part.positionX / 10 - copperPourPadRectangle1.Width
                        End If

                        ' The pad corners carry no gap terms. In this branch the gap is already 0,
                        ' so the result would be the same either way.
                        copperPourPointArray1(0).X = copperPourPadRectangle1.X
                        copperPourPointArray1(0).Y = copperPourPadRectangle1.Y
                        copperPourPointArray1(1).X = copperPourPadRectangle1.X + copperPourPadRectangle1.Width
                        copperPourPointArray1(1).Y = copperPourPointArray1(0).Y
                        copperPourPointArray1(2).X = copperPourPointArray1(1).X
                        copperPourPointArray1(2).Y = copperPourPadRectangle1.Y + copperPourPadRectangle1.Height
                        copperPourPointArray1(3).X = copperPourPointArray1(0).X
                        copperPourPointArray1(3).Y = copperPourPointArray1(2).Y

                        copperPourPointArray2(0).X = copperPourPadRectangle2.X
                        copperPourPointArray2(0).Y = copperPourPadRectangle2.Y
                        copperPourPointArray2(1).X = copperPourPadRectangle2.X + copperPourPadRectangle2.Width
                        copperPourPointArray2(1).Y = copperPourPointArray2(0).Y
                        copperPourPointArray2(2).X = copperPourPointArray2(1).X
                        copperPourPointArray2(2).Y = copperPourPadRectangle2.Y + copperPourPadRectangle2.Height
                        copperPourPointArray2(3).X = copperPourPointArray2(0).X
                        copperPourPointArray2(3).Y = copperPourPointArray2(2).Y

                        ' The first pad's closed outline is written with the same opening,
                        ' five-vertex and closing pattern.
                        writer.WriteLine(ResourceStrings.GetString(58003))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray1(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray1(0).Y)) & ResourceStrings.GetString(57937))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray1(1).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray1(1).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray1(2).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray1(2).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray1(3).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray1(3).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray1(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray1(0).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(58012))

                        ' The second pad is written as a separate polygon, so the two pads are
                        ' never joined across the middle section.
                        writer.WriteLine(ResourceStrings.GetString(58003))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray2(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray2(0).Y)) & ResourceStrings.GetString(57937))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray2(1).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray2(1).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray2(2).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray2(2).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray2(3).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray2(3).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourPointArray2(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourPointArray2(0).Y)) & ResourceStrings.GetString(57946))
                        writer.WriteLine(ResourceStrings.GetString(58012))
                    End If
                End If
            ' For Devicee and Antennaa parts, one rectangle is written only in the no-footprint
            ' pour case. Every other combination walks the pad list instead.
            Case Is = Selrorio.Frmmain.Devicee, Selrorio.Frmmain.Antennaa
                ' A part without a footprint that is called with copperPour False also goes to the
                ' pad loop. It then writes its pads, not its body rectangle.
                If (partObject.part.footPrintFlag = False) And (copperPour = True) Then
                    If partObject.part.orientationVertical Then
                        ' This rectangle and gap construction matches the microstrip case,
                        ' including the node1 and node2 edge trimming below.
                        partRectangle.Width = partObject.part.width * 1000
                        partRectangle.Height = partObject.part.length * 1000
                        partRectangle.X = partObject.part.positionX / 10 - partRectangle.Width
                        partRectangle.Y = partObject.part.positionY / 10 - partRectangle.Height

                        pourPoints(0).X = partRectangle.X - Selrorio.Frmmain.copperPourGap
                        pourPoints(0).Y = partRectangle.Y - Selrorio.Frmmain.copperPourGap
                        pourPoints(1).X = partRectangle.X + partRectangle.Width + Selrorio.Frmmain.copperPourGap
                        pourPoints(1).Y = pourPoints(0).Y
                        pourPoints(2).X = pourPoints(1).X
                        pourPoints(2).Y = partRectangle.Y + partRectangle.Height + Selrorio.Frmmain.copperPourGap
                        pourPoints(3).X = pourPoints(0).X
                        pourPoints(3).Y = pourPoints(2).Y

                        If CType(partObject.part.node1, Boolean) And (CType(partObject.part.copperPourNode1Flag, Boolean) = True) Then
                            pourPoints(0).Y = partRectangle.Y
                            pourPoints(1).Y = pourPoints(0).Y
                        End If

                        If CType(partObject.part.node2, Boolean) And (CType(partObject.part.copperPourNode2Flag, Boolean) = True) Then
                            pourPoints(2).Y = partRectangle.Y + partRectangle.Height
                            pourPoints(3).Y = pourPoints(2).Y
                        End If
                    Else
                        partRectangle.Width = partObject.part.length * 1000
                        partRectangle.Height = partObject.part.width * 1000
                        partRectangle.X = partObject.part.positionX / 10 - partRectangle.Width
                        partRectangle.Y = partObject.part.positionY / 10 - partRectangle.Height

                        pourPoints(0).X = partRectangle.X - Selrorio.Frmmain.copperPourGap
                        pourPoints(0).Y = partRectangle.Y - Selrorio.Frmmain.copperPourGap
                        pourPoints(1).X = partRectangle.X + partRectangle.Width + Selrorio.Frmmain.copperPourGap
                        pourPoints(1).Y = pourPoints(0).Y
                        pourPoints(2).X = pourPoints(1).X
                        pourPoints(2).Y = partRectangle.Y + partRectangle.Height + Selrorio.Frmmain.copperPourGap
                        pourPoints(3).X = pourPoints(0).X
                        pourPoints(3).Y = pourPoints(2).Y

                        If CType(partObject.part.node1, Boolean) And (CType(partObject.part.copperPourNode1Flag, Boolean) = True) Then
                            pourPoints(0).X = partRectangle.X
                            pourPoints(3).X = pourPoints(0).X
                        End If

                        If CType(partObject.part.node2, Boolean) And (CType(partObject.part.copperPourNode2Flag, Boolean) = True) Then
                            pourPoints(1).X = partRectangle.X + partRectangle.Width
                            pourPoints(2).X = pourPoints(1).X
                        End If
                    End If

                    ' Writes the device's single pour outline using the corners built above.
                    writer.WriteLine(ResourceStrings.GetString(58003))
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57937))
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(1).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(1).Y)) & ResourceStrings.GetString(57946))
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(2).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(2).Y)) & ResourceStrings.GetString(57946))
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(3).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(3).Y)) & ResourceStrings.GetString(57946))
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57946))
                    writer.WriteLine(ResourceStrings.GetString(58012))
                Else
                    ' Each entry of partObject.multipleDevice.padArray.padArrayList is converted
                    ' to Selrorio.PadClass by the For Each. Pads whose drawtype is neither circle
                    ' nor rectangle write nothing.
                    For Each copperPad As Selrorio.PadClass In partObject.multipleDevice.padArray.padArrayList
                        Select Case copperPad.drawtype
                            Case Is = Selrorio.Frmmain.DrawTypeEnum.circle
                                ' A circular pad is sized from the rectangle's Height only. The
                                ' pad rectangle's X and Y are divided by 10, but its Width and
                                ' Height are used as they are, so pad sizes are taken to be in
                                ' output scale already.
                                copperPourRectangle.Width = copperPad.rectangle.Height
                                copperPourRectangle.Height = copperPourRectangle.Width
                                ' The X is shifted by (Width - Height) / 2, and the origin offset
                                ' is added here rather than in the write line. For example, with
                                ' pad X 20000, Width 600, Height 400 and offset X 50, the result
                                ' is 2000 + 100 + 50 = 2150.
                                copperPourRectangle.X = copperPad.rectangle.X / 10 + (copperPad.rectangle.Width - copperPad.rectangle.Height) / 2 + Selrorio.Frmmain.printingOriginOffsetTop.X
                                copperPourRectangle.Y = copperPad.rectangle.Y / 10 + (copperPad.rectangle.Width - copperPad.rectangle.Height) / 2 + Selrorio.Frmmain.printingOriginOffsetTop.Y
                                ' A circle is emitted as a flash with a chosen aperture, so only
                                ' copperPourRectangle.X and Y reach the output. The pour or bare
                                ' size must already be defined by appertureCopperPour or
                                ' apperture.
                                If copperPour = True Then
                                    writer.WriteLine(ResourceStrings.GetString(58021) & CStr(copperPad.appertureCopperPour) & ResourceStrings.GetString(57955)) 'select aperture
                                Else
                                    writer.WriteLine(ResourceStrings.GetString(58021) & CStr(copperPad.apperture) & ResourceStrings.GetString(57955)) 'select aperture
                                End If
                                ' Because the origin offset was added earlier, this line applies
                                ' only the A4PaperY flip to Y.
                                writer.WriteLine(ResourceStrings.GetString(57928) & FormatMicrons(copperPourRectangle.X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - copperPourRectangle.Y) & ResourceStrings.GetString(57967)) 'flash

                            Case Is = Selrorio.Frmmain.DrawTypeEnum.rectangle
                                ' A rectangular pad is written as a five-vertex outline that is
                                ' grown by the gap on every side.
                                If copperPour = True Then
                                    ' For example, a pad at X 20000 with Width 600 gives a left
                                    ' edge at 2000 + offset - gap and a right edge at 2000 + 600 +
                                    ' offset + gap. With a gap of 100 and an offset of 0, that is
                                    ' 1900 and 2700.
                                    copperPourRectangle.Width = copperPad.rectangle.Width
                                    copperPourRectangle.Height = copperPad.rectangle.Height
                                    copperPourRectangle.X = copperPad.rectangle.X / 10
                                    copperPourRectangle.Y = copperPad.rectangle.Y / 10

                                    writer.WriteLine(ResourceStrings.GetString(58003)) 'select start as begin outline
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y - Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57937)) 'start position
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X + copperPourRectangle.Width + Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y - Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X + copperPourRectangle.Width + Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y + copperPourRectangle.Height + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                     & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y + copperPourRectangle.Height + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y - Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont to end
                                    writer.WriteLine(ResourceStrings.GetString(58012))
                                Else
                                    ' This branch is taken only when copperPour is False, where
                                    ' the gap has already been zeroed. It therefore writes the
                                    ' same corners the gap branch would write.
                                    copperPourRectangle.Width = copperPad.rectangle.Width
                                    copperPourRectangle.Height = copperPad.rectangle.Height
                                    copperPourRectangle.X = copperPad.rectangle.X / 10
                                    copperPourRectangle.Y = copperPad.rectangle.Y / 10

                                    writer.WriteLine(ResourceStrings.GetString(58003)) 'select start as begin outline
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X) & ResourceStrings.GetString(15897) _
                                     & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y)) & ResourceStrings.GetString(57937)) 'start position
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X + copperPourRectangle.Width) & ResourceStrings.GetString(15897) _
                                     & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y)) & ResourceStrings.GetString(57946)) 'cont
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X + copperPourRectangle.Width) & ResourceStrings.GetString(15897) _
                                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y + copperPourRectangle.Height)) & ResourceStrings.GetString(57946)) 'cont
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X) & ResourceStrings.GetString(15897) _
                                     & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y + copperPourRectangle.Height)) & ResourceStrings.GetString(57946)) 'cont
                                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + copperPourRectangle.X) & ResourceStrings.GetString(15897) _
                                     & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + copperPourRectangle.Y)) & ResourceStrings.GetString(57946)) 'cont to end
                                    writer.WriteLine(ResourceStrings.GetString(58012))
                                End If
                        End Select
                    Next
                End If
            ' A Microstripcoupledd part is two parallel strips. Each one gets its own rectangle,
            ' node trimming and closed outline, and both are written whatever copperPour is.
            Case Is = Selrorio.Frmmain.Microstripcoupledd
                If partObject.part.orientationVertical = True Then
                    partRectangle.Width = partObject.part.width * 1000
                    partRectangle.Height = partObject.part.length * 1000
                    partRectangle.X = partObject.part.positionX / 10 - partRectangle.Width
                    partRectangle.Y = partObject.part.positionY / 10 - partRectangle.Height

                    pourPoints(0).X = partRectangle.X - Selrorio.Frmmain.copperPourGap
                    pourPoints(0).Y = partRectangle.Y - Selrorio.Frmmain.copperPourGap
                    pourPoints(1).X = partRectangle.X + partRectangle.Width + Selrorio.Frmmain.copperPourGap
                    pourPoints(1).Y = pourPoints(0).Y
                    pourPoints(2).X = pourPoints(1).X
                    pourPoints(2).Y = partRectangle.Y + partRectangle.Height + Selrorio.Frmmain.copperPourGap
                    pourPoints(3).X = pourPoints(0).X
                    pourPoints(3).Y = pourPoints(2).Y

                    ' The first strip uses node1 and node2 for its end trimming. The second strip
                    ' uses node3 and node4.
                    If CType(partObject.part.node1, Boolean) And (CType(partObject.part.copperPourNode1Flag, Boolean)) Then
                        pourPoints(0).Y = partRectangle.Y
                        pourPoints(1).Y = pourPoints(0).Y
                    End If

                    If CType(partObject.part.node2, Boolean) And (CType(partObject.part.copperPourNode2Flag, Boolean)) Then
                        pourPoints(2).Y = partRectangle.Y + partRectangle.Height
                        pourPoints(3).Y = pourPoints(2).Y
                    End If
                Else
                    partRectangle.Width = partObject.part.length * 1000
                    partRectangle.Height = partObject.part.width * 1000
                    partRectangle.X = partObject.part.positionX / 10 - partRectangle.Width
                    partRectangle.Y = partObject.part.positionY / 10 - partRectangle.Height

                    pourPoints(0).X = partRectangle.X - Selrorio.Frmmain.copperPourGap
                    pourPoints(0).Y = partRectangle.Y - Selrorio.Frmmain.copperPourGap
                    pourPoints(1).X = partRectangle.X + partRectangle.Width + Selrorio.Frmmain.copperPourGap
                    pourPoints(1).Y = pourPoints(0).Y
                    pourPoints(2).X = pourPoints(1).X
                    pourPoints(2).Y = partRectangle.Y + partRectangle.Height + Selrorio.Frmmain.copperPourGap
                    pourPoints(3).X = pourPoints(0).X
                    pourPoints(3).Y = pourPoints(2).Y

                    If CType(partObject.part.node1, Boolean) And (CType(partObject.part.copperPourNode1Flag, Boolean)) Then
                        pourPoints(0).X = partRectangle.X
                        pourPoints(3).X = pourPoints(0).X
                    End If

                    If CType(partObject.part.node2, Boolean) And (CType(partObject.part.copperPourNode2Flag, Boolean)) Then
                        pourPoints(1).X = partRectangle.X + partRectangle.Width
                        pourPoints(2).X = pourPoints(1).X
                    End If
                End If

                ' The first strip must be written here, before pourPoints is overwritten with the
                ' second strip's corners.
                writer.WriteLine(ResourceStrings.GetString(58003))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57937))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(1).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(1).Y)) & ResourceStrings.GetString(57946))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(2).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(2).Y)) & ResourceStrings.GetString(57946))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(3).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(3).Y)) & ResourceStrings.GetString(57946))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57946))
                writer.WriteLine(ResourceStrings.GetString(58012))

                ' The second strip has the same width and length, but it is moved away from the
                ' anchor by the separation plus one more width.
                If partObject.part.orientationVertical = True Then
                    partRectangle.Width = partObject.part.width * 1000
                    partRectangle.Height = partObject.part.length * 1000
                    ' The right edge of the second strip ends up exactly separation * 1000 from
                    ' the first strip's left edge. For example, with width 0.5, separation 0.2 and
                    ' positionX 30000, the first strip spans 2500 to 3000 and the second spans
                    ' 1800 to 2300.
                    partRectangle.X = partObject.part.positionX / 10 - ((partObject.part.separation + 2 * partObject.part.width) * 1000)
                    partRectangle.Y = partObject.part.positionY / 10 - partRectangle.Height

                    pourPoints(0).X = partRectangle.X - Selrorio.Frmmain.copperPourGap
                    pourPoints(0).Y = partRectangle.Y - Selrorio.Frmmain.copperPourGap
                    pourPoints(1).X = partRectangle.X + partRectangle.Width + Selrorio.Frmmain.copperPourGap
                    pourPoints(1).Y = pourPoints(0).Y
                    pourPoints(2).X = pourPoints(1).X
                    pourPoints(2).Y = partRectangle.Y + partRectangle.Height + Selrorio.Frmmain.copperPourGap
                    pourPoints(3).X = pourPoints(0).X
                    pourPoints(3).Y = pourPoints(2).Y

                    ' Trimming for the second strip is gated on node3 and copperPourNode3Flag at
                    ' the top, and on node4 and copperPourNode4Flag at the bottom.
                    If CType(partObject.part.node3, Boolean) And (CType(partObject.part.copperPourNode3Flag, Boolean)) Then
                        pourPoints(0).Y = partRectangle.Y
                        pourPoints(1).Y = pourPoints(0).Y
                    End If

                    If CType(partObject.part.node4, Boolean) And (CType(partObject.part.copperPourNode4Flag, Boolean)) Then
                        pourPoints(2).Y = partRectangle.Y + partRectangle.Height
                        pourPoints(3).Y = pourPoints(2).Y
                    End If
                Else
                    partRectangle.Width = partObject.part.length * 1000
                    partRectangle.Height = partObject.part.width * 1000
                    partRectangle.X = partObject.part.positionX / 10 - partRectangle.Width
                    ' In the horizontal orientation the strips are stacked along Y, so the
                    ' separation offset moves to the Y coordinate and X keeps the normal
                    ' anchoring.
                    partRectangle.Y = partObject.part.positionY / 10 - ((partObject.part.separation + 2 * partObject.part.width) * 1000)

                    pourPoints(0).X = partRectangle.X - Selrorio.Frmmain.copperPourGap
                    pourPoints(0).Y = partRectangle.Y - Selrorio.Frmmain.copperPourGap
                    pourPoints(1).X = partRectangle.X + partRectangle.Width + Selrorio.Frmmain.copperPourGap
                    pourPoints(1).Y = pourPoints(0).Y
                    pourPoints(2).X = pourPoints(1).X
                    pourPoints(2).Y = partRectangle.Y + partRectangle.Height + Selrorio.Frmmain.copperPourGap
                    pourPoints(3).X = pourPoints(0).X
                    pourPoints(3).Y = pourPoints(2).Y

                    If CType(partObject.part.node3, Boolean) And (CType(partObject.part.copperPourNode3Flag, Boolean)) Then
                        pourPoints(0).X = partRectangle.X
                        pourPoints(3).X = pourPoints(0).X
                    End If

                    If CType(partObject.part.node4, Boolean) And (CType(partObject.part.copperPourNode4Flag, Boolean)) Then
                        pourPoints(1).X = partRectangle.X + partRectangle.Width
                        pourPoints(2).X = pourPoints(1).X
                    End If
                End If

                ' Writes the second strip's closed outline with the refilled pourPoints.
                writer.WriteLine(ResourceStrings.GetString(58003))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57937))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(1).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(1).Y)) & ResourceStrings.GetString(57946))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(2).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(2).Y)) & ResourceStrings.GetString(57946))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(3).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(3).Y)) & ResourceStrings.GetString(57946))
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pourPoints(0).X) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pourPoints(0).Y)) & ResourceStrings.GetString(57946))
                writer.WriteLine(ResourceStrings.GetString(58012))

            ' Junctionn parts either get a pour rectangle or an outline that is chosen by the
            ' junction's joint count.
            Case Is = Selrorio.Frmmain.Junctionn
                If copperPour = True Then
                    ' The rectangle is seeded with the raw position and the raw width and length,
                    ' not scaled values. ReturnJunctionRectangle(part, rect, 1, 1) then replaces
                    ' it, and the lines below read its X and Y as layout positions divided by 10
                    ' and its Width and Height as sizes multiplied by 1000.
                    copperPourRectangle.X = partObject.part.positionX
                    copperPourRectangle.Y = partObject.part.positionY
                    copperPourRectangle.Width = partObject.part.width
                    copperPourRectangle.Height = partObject.part.length
                    copperPourRectangle = Selrorio.Frmmain.LayoutBoxMain.ReturnJunctionRectangle(partObject.part, copperPourRectangle, 1, 1)

                    writer.WriteLine(ResourceStrings.GetString(58003)) 'select start as begin outline
                    ' The outline spans from X / 10 - Width * 1000 - gap to X / 10 + gap, and from
                    ' Y / 10 + gap to Y / 10 - Height * 1000 - gap. For example, X 30000, Width
                    ' 0.5 and gap 100 give 2400 to 3100 before the offset is added.
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) - (copperPourRectangle.Width * 1000) - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57937)) 'start position
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) + Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) + Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) - (copperPourRectangle.Height * 1000) - Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) - (copperPourRectangle.Width * 1000) - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) - (copperPourRectangle.Height * 1000) - Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) - (copperPourRectangle.Width * 1000) - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                    & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont to end
                    writer.WriteLine(ResourceStrings.GetString(58012))
                Else
                    ' The bare junction shape depends on how many joints ReturnNoOfJoints reports.
                    ' Counts other than 2, 3 or 4 write nothing.
                    Select Case Selrorio.Frmmain.LayoutBoxMain.ReturnNoOfJoints(partObject.part)
                        Case 2
                            ' Assigning Nothing sets each PointF to the zero point before the
                            ' helper call.
                            Dim insidePoint, outsidePoint1, outsidePoint2 As PointF
                            insidePoint = Nothing
                            outsidePoint1 = Nothing
                            outsidePoint2 = Nothing
                            partRectangle.Width = partObject.part.width * 1000
                            partRectangle.Height = partObject.part.length * 1000
                            partRectangle.X = partObject.part.positionX / 10 - partRectangle.Width
                            partRectangle.Y = partObject.part.positionY / 10 - partRectangle.Height
                            ' The rectangle is anchored at the bottom-right like the other parts.
                            ' BoardOperations.ComputeCopperPourPoints receives it, the three
                            ' points and pourPoints, and the three points are then read back for
                            ' output.
                            BoardOperations.ComputeCopperPourPoints(partObject.part, partRectangle, insidePoint, outsidePoint1, outsidePoint2, pourPoints)

                            writer.WriteLine(ResourceStrings.GetString(58003)) 'select start as begin outline
                            ' Writes a closed triangle. It starts at insidePoint, visits the two
                            ' outside points and returns to insidePoint, so only three distinct
                            ' vertices appear between the opening and closing lines.
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + insidePoint.X) & ResourceStrings.GetString(15897) _
                            & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + insidePoint.Y)) & ResourceStrings.GetString(57937)) 'start position
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + outsidePoint1.X) & ResourceStrings.GetString(15897) _
                            & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + outsidePoint1.Y)) & ResourceStrings.GetString(57946)) 'cont
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + outsidePoint2.X) & ResourceStrings.GetString(15897) _
                            & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + outsidePoint2.Y)) & ResourceStrings.GetString(57946)) 'cont
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + insidePoint.X) & ResourceStrings.GetString(15897) _
                            & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + insidePoint.Y)) & ResourceStrings.GetString(57946)) 'cont to end
                            writer.WriteLine(ResourceStrings.GetString(58012))
                        Case 3
                            ' The three-joint shape repeats the pour-branch rectangle. The gap is
                            ' 0 here, so the outline hugs the rectangle returned by
                            ' ReturnJunctionRectangle.
                            copperPourRectangle.X = partObject.part.positionX
                            copperPourRectangle.Y = partObject.part.positionY
                            copperPourRectangle.Width = partObject.part.width
                            copperPourRectangle.Height = partObject.part.length
                            copperPourRectangle = Selrorio.Frmmain.LayoutBoxMain.ReturnJunctionRectangle(partObject.part, copperPourRectangle, 1, 1)

                            writer.WriteLine(ResourceStrings.GetString(58003))
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) - (copperPourRectangle.Width * 1000) - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                                                & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57937)) 'start position
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) + Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                                                & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) + Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                                                & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) - (copperPourRectangle.Height * 1000) - Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) - (copperPourRectangle.Width * 1000) - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                                                & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) - (copperPourRectangle.Height * 1000) - Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) - (copperPourRectangle.Width * 1000) - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                                                & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont to end
                            writer.WriteLine(ResourceStrings.GetString(58012))
                        Case 4
                            ' The four-joint shape skips ReturnJunctionRectangle. The outline
                            ' comes straight from positionX, positionY, width and length with the
                            ' same scaling.
                            copperPourRectangle.X = partObject.part.positionX
                            copperPourRectangle.Y = partObject.part.positionY
                            copperPourRectangle.Width = partObject.part.width
                            copperPourRectangle.Height = partObject.part.length

                            writer.WriteLine(ResourceStrings.GetString(58003)) 'select start as begin outline
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) - (copperPourRectangle.Width * 1000) - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                  & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57937)) 'start position
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) + Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                  & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) + Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                  & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) - (copperPourRectangle.Height * 1000) - Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) - (copperPourRectangle.Width * 1000) - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                  & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) - (copperPourRectangle.Height * 1000) - Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont
                            writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (copperPourRectangle.X / 10) - (copperPourRectangle.Width * 1000) - Selrorio.Frmmain.copperPourGap) & ResourceStrings.GetString(15897) _
                                  & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (copperPourRectangle.Y / 10) + Selrorio.Frmmain.copperPourGap)) & ResourceStrings.GetString(57946)) 'cont to end
                            writer.WriteLine(ResourceStrings.GetString(58012))
                    End Select
                End If

            ' For a DiagonalMicrostriplinee part, copperPour is not tested. Both calls take this
            ' path, and the outline comes from four part-relative points added to the part
            ' position in unscaled layout units.
            Case Is = Selrorio.Frmmain.DiagonalMicrostriplinee
                Dim rectangleArray(3), cpPointArray(3) As PointF
                rectangleArray(0).X = partObject.part.positionX + partObject.part.point1.X
                rectangleArray(0).Y = partObject.part.positionY + partObject.part.point1.Y
                rectangleArray(1).X = partObject.part.positionX + partObject.part.point2.X
                rectangleArray(1).Y = partObject.part.positionY + partObject.part.point2.Y
                rectangleArray(2).X = partObject.part.positionX + partObject.part.point3.X
                rectangleArray(2).Y = partObject.part.positionY + partObject.part.point3.Y
                rectangleArray(3).X = partObject.part.positionX + partObject.part.point4.X
                rectangleArray(3).Y = partObject.part.positionY + partObject.part.point4.Y
                ' BoardOperations.OffsetCopperPourPoints receives the part, the four corners and
                ' printingOriginOffsetTop, and it fills cpPointArray. The lines below apply no
                ' further offset and no division by 10.
                BoardOperations.OffsetCopperPourPoints(partObject.part, rectangleArray, cpPointArray, Selrorio.Frmmain.printingOriginOffsetTop)

                writer.WriteLine(ResourceStrings.GetString(58003)) 'select start as begin outline
                ' Only the A4PaperY flip is applied, because cpPointArray already holds the values
                ' that should be written for X and Y.
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(cpPointArray(0).X) & ResourceStrings.GetString(15897) _
                 & FormatMicrons(Selrorio.Frmmain.A4PaperY - cpPointArray(0).Y) & ResourceStrings.GetString(57937)) 'start position
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(cpPointArray(1).X) & ResourceStrings.GetString(15897) _
                 & FormatMicrons(Selrorio.Frmmain.A4PaperY - cpPointArray(1).Y) & ResourceStrings.GetString(57946)) 'cont
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(cpPointArray(2).X) & ResourceStrings.GetString(15897) _
                 & FormatMicrons(Selrorio.Frmmain.A4PaperY - cpPointArray(2).Y) & ResourceStrings.GetString(57946)) 'cont
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(cpPointArray(3).X) & ResourceStrings.GetString(15897) _
                  & FormatMicrons(Selrorio.Frmmain.A4PaperY - cpPointArray(3).Y) & ResourceStrings.GetString(57946)) 'cont to end
                ' Repeats the first corner so that the four-sided outline closes.
                writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(cpPointArray(0).X) & ResourceStrings.GetString(15897) _
                 & FormatMicrons(Selrorio.Frmmain.A4PaperY - cpPointArray(0).Y) & ResourceStrings.GetString(57946)) 'cont to start
                writer.WriteLine(ResourceStrings.GetString(58012))

            ' A Radial_Stubb part is written as a closed polygon of 15 stored points. The pour
            ' version uses copperPourPointArray and the bare version uses pointArray.
            Case Selrorio.Frmmain.Radial_Stubb
                If copperPour = True Then
                    ' After the opening line, an extra 57913 line is written that no other shape
                    ' in this method emits.
                    writer.WriteLine(ResourceStrings.GetString(58003)) 'select start as begin outline
                    writer.WriteLine(ResourceStrings.GetString(57913)) 'hide contour

                    ' Each vertex is the part position minus the stored point, both divided by 10,
                    ' plus the origin offset. For example, positionX 30000 and point X 2000 give
                    ' 3000 - 200 = 2800 before the offset.
                    writer.WriteLine(ResourceStrings.GetString(57928) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX / 10) - partObject.radialStub.copperPourPointArray(0).X / 10) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY / 10) - partObject.radialStub.copperPourPointArray(0).Y / 10)) & ResourceStrings.GetString(57937))
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX / 10) - partObject.radialStub.copperPourPointArray(1).X / 10) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY / 10) - partObject.radialStub.copperPourPointArray(1).Y / 10)) & ResourceStrings.GetString(57946))

                    ' Points 2 through 14 are written in order, so copperPourPointArray must hold
                    ' at least 15 entries.
                    For counter As Integer = 2 To 14
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX / 10) - partObject.radialStub.copperPourPointArray(counter).X / 10) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY / 10) - partObject.radialStub.copperPourPointArray(counter).Y / 10)) & ResourceStrings.GetString(57946))
                    Next

                    ' Point 0 is repeated to close the polygon before the closing line.
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX / 10) - partObject.radialStub.copperPourPointArray(0).X / 10) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY / 10) - partObject.radialStub.copperPourPointArray(0).Y / 10)) & ResourceStrings.GetString(57946))
                    writer.WriteLine(ResourceStrings.GetString(58012))
                Else
                    ' The bare stub follows the same sequence but reads pointArray. That array
                    ' also needs at least 15 entries.
                    writer.WriteLine(ResourceStrings.GetString(58003)) 'select start as begin outline
                    writer.WriteLine(ResourceStrings.GetString(57913)) 'hide contour

                    writer.WriteLine(ResourceStrings.GetString(57928) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX / 10) - partObject.radialStub.pointArray(0).X / 10) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY / 10) - partObject.radialStub.pointArray(0).Y / 10)) & ResourceStrings.GetString(57937))
                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX / 10) - partObject.radialStub.pointArray(1).X / 10) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY / 10) - partObject.radialStub.pointArray(1).Y / 10)) & ResourceStrings.GetString(57946))

                    ' Uses the same point 2 to 14 walk as the pour branch, with the same
                    ' position-minus-point formula.
                    For counter As Integer = 2 To 14
                        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX / 10) - partObject.radialStub.pointArray(counter).X / 10) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY / 10) - partObject.radialStub.pointArray(counter).Y / 10)) & ResourceStrings.GetString(57946))
                    Next

                    writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX / 10) - partObject.radialStub.pointArray(0).X / 10) & ResourceStrings.GetString(15897) & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY / 10) - partObject.radialStub.pointArray(0).Y / 10)) & ResourceStrings.GetString(57946))
                    writer.WriteLine(ResourceStrings.GetString(58012))
                End If
        End Select

        ' Puts the caller's gap back after all geometry has been written. This is paired with the
        ' save at the top of the method and runs only when that save ran.
        If copperPour = False Then
            Selrorio.Frmmain.copperPourGap = savedCopperPourGap
        End If
    End Sub
End Module
End Namespace
