' Serializes one part object to a binary stream as a flat, fixed-order run of values with no tags
' or field names between them, so reading it back means taking the same types in exactly this
' order. The record opens with a block of forty constant values. After that come the part's flags,
' geometry, electrical values, file and footprint data, node and drawing positions, and pens and
' brushes. Pens and brushes go through WritePen and WriteSolidBrush at fixed points inside the
' sequence. Some positions are divided by ten before writing, while offsets and drawing
' coordinates are written as stored.
Namespace PartLayout
Partial Module GerberWriter

    ''' <summary>
    ''' Each field goes through the BinaryWriter.Write overload for its declared type, so changing a
    ''' field's type in the part class changes its width in the stream and shifts everything after
    ''' it. Nothing is flushed or closed here, so the caller keeps control of the writer.
    ''' </summary>
    Public Sub WritePart(ByRef writer As IO.BinaryWriter, ByRef part As Selrorio.partClass)

        ' Four locals of each of four types supply the constant leading block, and the Singles are
        ' later reused as scratch space for scaled positions.
        Dim text1, text2, text3, text4 As String
        Dim value1, value2, value3, value4 As Single
        Dim flag1, flag2, flag3, flag4 As Boolean
        Dim number1, number2, number3, number4 As Integer


        text1 = ""
        text2 = ""
        text3 = ""
        text4 = ""

        value1 = 0.0
        value2 = 0.0
        value3 = 0.0
        value4 = 0.0

        ' Assigning 0.0 to a Boolean gives False, and assigning it to an Integer gives 0 by
        ' implicit conversion, so the block written below is all empty, false and zero.
        flag1 = 0.0
        flag2 = 0.0
        flag3 = 0.0
        flag4 = 0.0

        number1 = 0.0
        number2 = 0.0
        number3 = 0.0
        number4 = 0.0


        ' Ten strings lead the record. The order text1 to text4, text1 to text4, text1, text2 only
        ' reuses the four locals, and all of them hold the same value.
        writer.Write(text1)
        writer.Write(text2)
        writer.Write(text3)
        writer.Write(text4)
        writer.Write(text1)
        writer.Write(text2)
        writer.Write(text3)
        writer.Write(text4)
        writer.Write(text1)
        writer.Write(text2)

        ' Ten Singles follow at four bytes each, then ten Booleans at one byte and ten Integers at
        ' four, so after the strings the constant block takes 40 + 10 + 40 = 90 bytes.
        writer.Write(value1)
        writer.Write(value2)
        writer.Write(value3)
        writer.Write(value4)

        writer.Write(value1)
        writer.Write(value2)
        writer.Write(value3)
        writer.Write(value4)
        writer.Write(value1)
        writer.Write(value2)

        writer.Write(flag1)
        writer.Write(flag2)
        writer.Write(flag3)
        writer.Write(flag4)

        writer.Write(flag1)
        writer.Write(flag2)
        writer.Write(flag3)
        writer.Write(flag4)
        writer.Write(flag1)
        writer.Write(flag2)

        writer.Write(number1)
        writer.Write(number2)
        writer.Write(number3)
        writer.Write(number4)

        writer.Write(number1)
        writer.Write(number2)
        writer.Write(number3)
        writer.Write(number4)
        writer.Write(number1)
        writer.Write(number2)

        ' Part data starts here, and from this point each field's offset depends on every write
        ' before it.
        writer.Write(part.cornerFlag)
        writer.Write(part.topCopperPourFlag)
        writer.Write(part.bottomCopperPourFlag)
        writer.Write(part.descriptionString)


        writer.Write(part.layerNumber)
        writer.Write(part.clipBoardCircuitHeight)
        writer.Write(part.clipBoardCircuitWidth)
        writer.Write(part.saveAsDeviceFlag)
        writer.Write(part.subNumberOfPorts)
        writer.Write(part.subCircuitFlag)
        writer.Write(part.shuntArmReduction1)
        writer.Write(part.shuntArmReduction2)
        writer.Write(part.stepChangeReduction)
        writer.Write(part.openEndLengthReduction)
        writer.Write(part.designFrequency)
        writer.Write(part.diagonalOrTaperFlag)

        ' Each of the four points is stored as an X then Y pair.
        writer.Write(part.point1.X)
        writer.Write(part.point1.Y)
        writer.Write(part.point2.X)
        writer.Write(part.point2.Y)

        writer.Write(part.point3.X)
        writer.Write(part.point3.Y)
        writer.Write(part.point4.X)
        writer.Write(part.point4.Y)

        writer.Write(part.arrayListPosition)
        writer.Write(part.partNumber)
        writer.Write(part.partType)
        writer.Write(part.partTypeNumber)

        writer.Write(part.numberOfPorts)
        writer.Write(part.inOutPort)
        ' Only indices 1 to 4 of portNumber are written, so any element 0 is not stored.
        writer.Write(part.portNumber(1))
        writer.Write(part.portNumber(2))
        writer.Write(part.portNumber(3))
        writer.Write(part.portNumber(4))

        writer.Write(part.rotation)

        writer.Write(part.node1)
        writer.Write(part.node2)
        writer.Write(part.node3)
        writer.Write(part.node4)
        writer.Write(part.node5)

        writer.Write(part.saveNode1)
        writer.Write(part.saveNode2)
        writer.Write(part.saveNode3)
        writer.Write(part.saveNode4)
        writer.Write(part.saveNode5)

        writer.Write(part.copperPourNode1Flag)
        writer.Write(part.copperPourNode2Flag)
        writer.Write(part.copperPourNode3Flag)
        writer.Write(part.copperPourNode4Flag)

        writer.Write(part.junctionConnections)
        writer.Write(part.junctionHeight)
        writer.Write(part.discontinuityModelFlag)
        writer.Write(part.selectedpart)

        ' The four node pens sit between the junction fields and the FDTD rectangle, so whatever
        ' WritePen emits occupies this point in the record.
        WritePen(writer, part.nodeColour1)
        WritePen(writer, part.nodeColour2)
        WritePen(writer, part.nodeColour3)
        WritePen(writer, part.nodeColour4)


        ' The rectangle is split into X, Y, Width and Height, written in that order.
        writer.Write(part.fdtdRectf.X)
        writer.Write(part.fdtdRectf.Y)
        writer.Write(part.fdtdRectf.Width)
        writer.Write(part.fdtdRectf.Height)



        ' positionX is scaled down by ten and stored as a Single: a value of 250 becomes 25.0, so
        ' recovering the original takes a multiply by ten. Reusing value1 leaves the leading block
        ' unchanged, because it was already written.
        value1 = (part.positionX / 10)

        writer.Write(value1)

        value1 = (part.positionY / 10)

        writer.Write(value1)

        ' offsetPosition and positionBottomRight are written unscaled, unlike positionX and
        ' positionY.
        writer.Write(part.offsetPosition.X)
        writer.Write(part.offsetPosition.Y)

        writer.Write(part.positionBottomRight.X)
        writer.Write(part.positionBottomRight.Y)

        writer.Write(part.width)
        writer.Write(part.length)
        writer.Write(part.length2)
        writer.Write(part.theta)
        writer.Write(part.separation)
        writer.Write(part.coupling)
        writer.Write(part.Ereff)
        writer.Write(part.EreffEven)
        writer.Write(part.EreffOdd)
        writer.Write(part.zoe)
        writer.Write(part.zoo)
        writer.Write(part.Zo)
        writer.Write(part.Value)
        writer.Write(part.valueImaginary)
        writer.Write(part.RCL)
        writer.Write(part.fileName)
        writer.Write(part.locationOfFile)
        writer.Write(part.prefix)
        writer.Write(part.prefixLetter)

        writer.Write(part.footPrint)

        writer.Write(part.footPrintSelectedIndex)
        writer.Write(part.footPrintDeviceNumber)
        writer.Write(part.footPrintFlag)
        writer.Write(part.orientationVertical)
        writer.Write(part.vertical)
        writer.Write(part.horizontal)
        writer.Write(part.appertureVertical)
        writer.Write(part.appertureHorizontal)
        writer.Write(part.printGraphic)


        ' Node positions 1 and 2 are scaled by ten like the part position. For nodePosition1 at
        ' (130, 40), the stream gets 13.0 and then 4.0. The value4-to-value1 naming has no effect,
        ' only the write order X1, Y1, X2, Y2.
        value4 = (part.nodePosition1.X / 10)
        value3 = (part.nodePosition1.Y / 10)
        value2 = (part.nodePosition2.X / 10)
        value1 = (part.nodePosition2.Y / 10)

        writer.Write(value4)
        writer.Write(value3)
        writer.Write(value2)
        writer.Write(value1)

        ' Each value is written straight after it is computed, which yields the same X, Y, X, Y
        ' order as the block above.
        value4 = (part.nodePosition3.X / 10)
        writer.Write(value4)
        value3 = (part.nodePosition3.Y / 10)
        writer.Write(value3)
        value2 = (part.nodePosition4.X / 10)
        writer.Write(value2)
        value1 = (part.nodePosition4.Y / 10)
        writer.Write(value1)

        ' Offset node positions go out unscaled but still pass through the Single temporaries, so
        ' they occupy four bytes each whatever their source type.
        value4 = part.offsetNodePosition1.X

        writer.Write(value4)
        value3 = part.offsetNodePosition1.Y
        writer.Write(value3)
        value2 = part.offsetNodePosition2.X
        writer.Write(value2)
        value1 = part.offsetNodePosition2.Y
        writer.Write(value1)

        value4 = part.offsetNodePosition3.X
        writer.Write(value4)
        value3 = part.offsetNodePosition3.Y
        writer.Write(value3)
        value2 = part.offsetNodePosition4.X
        writer.Write(value2)
        value1 = part.offsetNodePosition4.Y
        writer.Write(value1)

        writer.Write(part.offsetNodePositionFlag1)
        writer.Write(part.offsetNodePositionFlag2)
        writer.Write(part.offsetNodePositionFlag3)
        writer.Write(part.offsetNodePositionFlag4)

        ' Both draw rectangles use the same X, Y, Width, Height order as the FDTD rectangle.
        writer.Write(part.drawPosition1.X)
        writer.Write(part.drawPosition1.Y)
        writer.Write(part.drawPosition1.Width)
        writer.Write(part.drawPosition1.Height)

        writer.Write(part.drawPosition2.X)
        writer.Write(part.drawPosition2.Y)
        writer.Write(part.drawPosition2.Width)
        writer.Write(part.drawPosition2.Height)


        writer.Write(part.drawNodePosition1.X)
        writer.Write(part.drawNodePosition1.Y)
        writer.Write(part.drawNodePosition2.X)
        writer.Write(part.drawNodePosition2.Y)

        writer.Write(part.drawNodePosition3.X)
        writer.Write(part.drawNodePosition3.Y)
        writer.Write(part.drawNodePosition4.X)
        writer.Write(part.drawNodePosition4.Y)

        writer.Write(part.copperPourViasFlag)

        ' The drawing pen, fill flag and string brush are interleaved with plain fields, so moving
        ' one of these helper calls changes the layout just as moving a Write would.
        WritePen(writer, part.drawColour)
        writer.Write(part.drawFillFlag)
        WriteSolidBrush(writer, part.drawStringBrush)

        writer.Write(part.drawStringPosition1.X)
        writer.Write(part.drawStringPosition1.Y)
        writer.Write(part.drawStringPosition2.X)
        writer.Write(part.drawStringPosition2.Y)

        writer.Write(part.drawString)
        WriteSolidBrush(writer, part.drawStringColour)


        ' Both description-string rectangles are written field by field, horizontal first, then
        ' vertical.
        writer.Write(part.drawDescripitonStringOffsetPosHorizontal.X)
        writer.Write(part.drawDescripitonStringOffsetPosHorizontal.Y)
        writer.Write(part.drawDescripitonStringOffsetPosHorizontal.Width)
        writer.Write(part.drawDescripitonStringOffsetPosHorizontal.Height)

        writer.Write(part.drawDescripitonStringOffsetPosVertical.X)
        writer.Write(part.drawDescripitonStringOffsetPosVertical.Y)
        writer.Write(part.drawDescripitonStringOffsetPosVertical.Width)
        writer.Write(part.drawDescripitonStringOffsetPosVertical.Height)

        writer.Write(part.drawDescriptionString)

        writer.Write(part.OpenCircuitEndReductionFlag)
        writer.Write(part.StepChangeEndReductionFlag)
        writer.Write(part.ShuntArmTeeJunctionReduction1Flag)
        writer.Write(part.ShuntArmTeeJunctionReduction2Flag)

        ' Three coupling factors, indices 0 to 2, close the record. If the part holds fewer, the
        ' indexing fails only after every earlier field has already reached the stream.
        writer.Write(part.couplingFactor(0))
        writer.Write(part.couplingFactor(1))
        writer.Write(part.couplingFactor(2))

    End Sub

End Module
End Namespace
