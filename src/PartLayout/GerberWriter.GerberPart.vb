' Turns one layout part into Gerber commands, written to an open StreamWriter, and picks the
' output by the part's type. Straight lines, coupled lines, vias and junctions become circular
' aperture definitions followed by flashes. Diagonal lines, radial stubs and rectangular device
' pads become filled regions traced point by point, and each circular device pad gets its own
' aperture and flash. Every coordinate goes through one transform: the layout position is divided
' by 10 and shifted by printingOriginOffsetTop, and the Y value is subtracted from A4PaperY so the
' layout's downward Y becomes Gerber's upward Y. Parts of any type not listed produce no output.
Option Compare Text

Imports System.IO
Imports System.IO.Ports

Namespace PartLayout
Partial Module GerberWriter

''' <summary>
''' aperturePart supplies the aperture number only for line, via and coupled-line parts, while
''' junctions and device pads read their numbers from partObject itself. Nothing here flushes or
''' closes the writer, so the caller must finish the file.
''' </summary>
Public Sub WriteGerberPart(ByRef writer As StreamWriter, ByRef partObject As Selrorio.partObjectClass, ByRef aperturePart As Selrorio.partObjectClass)

        Select Case partObject.part.partType


            ' parametrization of Microstripline,vias

            Case Selrorio.Frmmain.Microstriplinee, Selrorio.Frmmain.Viass
                ' Orientation chooses which aperture number is defined and which dimension offsets
                ' which axis. Vertical subtracts half the scaled width from X and half the scaled
                ' length from Y, and horizontal swaps the two.
                If partObject.part.orientationVertical Then
                    ' %ADD defines a circular aperture, and the D03 on the next line flashes it
                    ' once, so a via or straight line comes out as a single flash at one point.
                    writer.WriteLine("%ADD" & aperturePart.part.appertureVertical & "C," & FormatMicrons(7) & "*%")
                    ' Example with offset (5, 5), positionX 200, positionY 300, width 0.01, length
                    ' 0.04 and A4PaperY 300: X = 5 + 20 - 5 = 20 and Y = 300 - (5 + 30 - 20) =
                    ' 285, each passed through FormatMicrons.
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 - partObject.part.width * 500) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.part.length * 500)) & "D03*")
                Else
                    writer.WriteLine("%ADD" & aperturePart.part.appertureHorizontal & "C," & FormatMicrons(7) & "*%")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 - partObject.part.length * 500) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.part.width * 500)) & "D03*")
                End If
                Return

                ' parametrization of Coupled Microstripline
            Case Selrorio.Frmmain.Microstripcoupledd
                ' The first flash matches the plain line, and the second is the partner line,
                ' moved by one pitch of separation plus width scaled by 1000.
                If partObject.part.orientationVertical Then
                    writer.WriteLine("%ADD" & aperturePart.part.appertureVertical & "C," & FormatMicrons(7) & "*%")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 - partObject.part.width * 500) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.part.length * 500)) & "D03*")
                    ' Vertical pair: the pitch is subtracted from X, so with separation 0.02 and
                    ' width 0.01 the second flash sits (0.02 + 0.01) * 1000 = 30 units left of the
                    ' first.
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 - partObject.part.width * 500 - (partObject.part.separation + partObject.part.width) * 1000) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.part.length * 500)) & "D03*")
                Else
                    writer.WriteLine("%ADD" & aperturePart.part.appertureHorizontal & "C," & FormatMicrons(7) & "*%")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 - partObject.part.length * 500) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.part.width * 500)) & "D03*")
                    ' Horizontal pair: the pitch is subtracted inside the bracket before the
                    ' A4PaperY flip, so with the same values the second flash ends up 30 units
                    ' lower in Gerber Y.
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 - partObject.part.length * 500) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.part.width * 500 - (partObject.part.separation + partObject.part.width) * 1000)) & "D03*")
                End If
                Return

                ' parametrization of Junctions
            Case Selrorio.Frmmain.Junctionn
                ' The junction defines its own appertureVertical, not aperturePart's, and does so
                ' before the joint count is known, so a count other than 2, 3 or 4 leaves an
                ' aperture definition with no flash.
                writer.WriteLine("%ADD" & partObject.part.appertureVertical & "C," & FormatMicrons(7) & "*%")
                ' The joint count reported by the main layout box decides where the single flash
                ' is placed.
                Dim jointCount As Integer = Selrorio.Frmmain.LayoutBoxMain.ReturnNoOfJoints(partObject.part)
                Select Case jointCount
                    Case 2
                        ' Two joints: X is shifted by the full scaled width (width * 1000), and Y
                        ' is the plain position with no size offset.
                        writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 - partObject.part.width * 1000) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10)) & "D03*")
                    Case 3
                        ' Three joints: the junction's raw position and size go through
                        ' ReturnJunctionRectangle, and the flash then applies the half-size
                        ' formula of case 4 to the returned rectangle.
                        Dim junctionRect As New RectangleF
                        junctionRect.X = partObject.part.positionX
                        junctionRect.Y = partObject.part.positionY
                        junctionRect.Width = partObject.part.width
                        junctionRect.Height = partObject.part.length
                        ' The rectangle is replaced by the returned value, so the raw values set
                        ' above serve only as input to this call.
                        junctionRect = Selrorio.Frmmain.LayoutBoxMain.ReturnJunctionRectangle(partObject.part, junctionRect, 1, 1)
                        writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + junctionRect.X / 10 - junctionRect.Width * 500) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + junctionRect.Y / 10 - junctionRect.Height * 500)) & "D03*")


                    Case 4
                        ' Four joints: the same half-width and half-length offsets as a vertical
                        ' line, applied to the part's own position.
                        writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 - partObject.part.width * 500) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.part.length * 500)) & "D03*")

                End Select
                Return

                '  parametrization of DiagonalMicrosripline
            Case Selrorio.Frmmain.DiagonalMicrostriplinee
                ' Both orientation branches emit the same commands, so the outline depends only on
                ' point1 to point4.
                If partObject.part.orientationVertical Then

                    ' G36 opens a region. D02 moves to point1 without drawing, three D01 draws
                    ' visit point2 to point4, and a final D01 back to point1 closes the contour
                    ' before G37 fills it.
                    writer.WriteLine("G36*")
                    ' Each corner is added to the position before the divide by 10, so the point
                    ' offsets share the position's scale.
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point1.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point1.Y) / 10)) & "D02*")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point2.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point2.Y) / 10)) & "D01*")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point3.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point3.Y) / 10)) & "D01*")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point4.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point4.Y) / 10)) & "D01*")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point1.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point1.Y) / 10)) & "D01*")
                    writer.WriteLine("G37*")

                Else

                    writer.WriteLine("G36*")

                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point1.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point1.Y) / 10)) & "D02*")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point2.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point2.Y) / 10)) & "D01*")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point3.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point3.Y) / 10)) & "D01*")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point4.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point4.Y) / 10)) & "D01*")
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + (partObject.part.positionX + partObject.part.point1.X) / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + (partObject.part.positionY + partObject.part.point1.Y) / 10)) & "D01*")
                    writer.WriteLine("G37*")

                End If
                Return

                ' parametrization of Radial Stubb
            Case Selrorio.Frmmain.Radial_Stubb

                ' The stub is a filled region traced through pointArray. Index 0 is the move,
                ' indices 1 to 14 are draws, and the last draw returns to index 0 to close the
                ' contour, so pointArray must hold at least 15 points.
                writer.WriteLine("G36*")
                ' G01 selects linear mode before the stub outline is traced.
                writer.WriteLine("G01*")
                ' Unlike the diagonal line, point Y is subtracted inside the bracket, so after the
                ' A4PaperY flip a positive point Y lands higher in Gerber Y.
                writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 + partObject.radialStub.pointArray(0).X / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.radialStub.pointArray(0).Y / 10)) & "D02*")
                writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 + partObject.radialStub.pointArray(1).X / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.radialStub.pointArray(1).Y / 10)) & "D01*")

                ' The bound is fixed, so points past index 14 are never written even if the array
                ' holds more.
                For l = 2 To 14
                    writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 + partObject.radialStub.pointArray(l).X / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.radialStub.pointArray(l).Y / 10)) & "D01*")
                Next

                writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + partObject.part.positionX / 10 + partObject.radialStub.pointArray(0).X / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + partObject.part.positionY / 10 - partObject.radialStub.pointArray(0).Y / 10)) & "D01*")
                writer.WriteLine("G37*")

                Return

                ' parametrization of Devices and Antennaa
            Case Selrorio.Frmmain.Devicee, Selrorio.Frmmain.Antennaa



                ' Pads are written only when footPrintFlag is set; otherwise a device or antenna
                ' writes nothing.
                If partObject.part.footPrintFlag Then

                    For Each pad As Selrorio.PadClass In partObject.multipleDevice.padArray.padArrayList
                        ' Only the circle and rectangle draw types produce output, and a pad of
                        ' any other draw type is skipped.
                        Select Case pad.drawtype
                            Case Selrorio.Frmmain.DrawTypeEnum.circle
                                ' Each circular pad defines its own aperture number just before
                                ' its flash, so pads with different numbers each get their own
                                ' definition.
                                writer.WriteLine("%ADD" & pad.apperture & "C," & FormatMicrons(7) & "*%")
                                ' The flash is offset by half the pad width in X and in Y.
                                writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pad.rectangle.X / 10 + pad.rectangle.Width * 500) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pad.rectangle.Y / 10 + pad.rectangle.Width * 500)) & "D03*")

                            ' A rectangular pad becomes a four-corner region that starts and ends
                            ' at the rectangle's origin. Width and Height are added to the scaled
                            ' origin as they stand, without the /10 or *500 factors used for
                            ' positions and circular pads.
                            Case Selrorio.Frmmain.DrawTypeEnum.rectangle
                                writer.WriteLine("G36*")
                                writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pad.rectangle.X / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pad.rectangle.Y / 10)) & "D02*")
                                writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pad.rectangle.X / 10 + pad.rectangle.Width) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pad.rectangle.Y / 10)) & "D01*")
                                ' Height is added inside the bracket, so the far layout edge
                                ' becomes the smaller Gerber Y after the flip.
                                writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pad.rectangle.X / 10 + pad.rectangle.Width) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pad.rectangle.Y / 10 + pad.rectangle.Height)) & "D01*")
                                writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pad.rectangle.X / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pad.rectangle.Y / 10 + pad.rectangle.Height)) & "D01*")
                                writer.WriteLine("X" & FormatMicrons(Selrorio.Frmmain.printingOriginOffsetTop.X + pad.rectangle.X / 10) & "Y" & FormatMicrons(Selrorio.Frmmain.A4PaperY - (Selrorio.Frmmain.printingOriginOffsetTop.Y + pad.rectangle.Y / 10)) & "D01*")
                                writer.WriteLine("G37*")

                        End Select
                    Next
                End If
                Return

        End Select

    End Sub

End Module
End Namespace
