' Rebuilds one part object from a binary stream by reading a fixed sequence of strings, singles,
' integers and booleans in exactly the order the writer stored them. Nothing is tagged or
' length-checked, so each read depends on every earlier read having consumed the right number of
' bytes. A block of layout-wide settings comes first and is read only to move past it. After that,
' values go straight into the new part's fields, pens and brushes go through helper readers, and
' some coordinates are multiplied by ten on the way in. The reader is left just past the last
' coupling factor, ready for whatever follows.
Namespace PartLayout
Partial Module GerberWriter

    ''' <summary>
    ''' Each call creates a new part and returns it, so the caller owns the result. If the stream
    ''' ends early, BinaryReader throws EndOfStreamException, which is not caught here, so no partly
    ''' filled part is returned. Because the stream position lives inside the reader object, the
    ''' caller's reader has advanced by the full record after the call.
    ''' </summary>
    Public Function ReadPart(ByRef reader As System.IO.BinaryReader) As Selrorio.partClass
        ' Fields not read below keep whatever defaults the part's constructor gives them.
        Dim cADPart As New Selrorio.partClass

        Dim compressedVersionNumber As String = reader.ReadString
        Dim saveversion As String = reader.ReadString
        Dim saveFileName As String = reader.ReadString
        Dim locationOfSaveFile As String = reader.ReadString
        Dim layoutDescription As String = reader.ReadString
        Dim multiPartName As String = reader.ReadString
        Dim switchLayoutName As String = reader.ReadString
        Dim machineName As String = reader.ReadString
        Dim goldPaletteName As String = reader.ReadString
        Dim gridPaletteName As String = reader.ReadString
        ' Each ReadSingle consumes four bytes, in the same order as the writer put them.
        Dim saveDockRight As Single = reader.ReadSingle
        Dim saveDockleft As Single = reader.ReadSingle
        Dim saveDockTop As Single = reader.ReadSingle
        Dim saveDockBottom As Single = reader.ReadSingle
        Dim saveCircuitThickness As Single = reader.ReadSingle
        Dim saveHopInterval As Single = reader.ReadSingle
        Dim saveCoarseMove As Single = reader.ReadSingle
        Dim saveMediumMove As Single = reader.ReadSingle
        Dim saveFullMove As Single = reader.ReadSingle
        Dim saveNodePointSize As Single = reader.ReadSingle
        ' Each ReadBoolean consumes one byte.
        Dim savediagonalLinesDraw As Boolean = reader.ReadBoolean
        Dim saveCircleDraw As Boolean = reader.ReadBoolean
        Dim saveDecagonDraw As Boolean = reader.ReadBoolean
        Dim saveSemiAuto As Boolean = reader.ReadBoolean
        Dim saveDiagonalFlag As Boolean = reader.ReadBoolean
        Dim saveRadialFlag As Boolean = reader.ReadBoolean
        Dim saveSnapToGrid As Boolean = reader.ReadBoolean
        Dim saveDragCircles As Boolean = reader.ReadBoolean
        Dim saveDragCircleDraw As Boolean = reader.ReadBoolean
        Dim saveCopperPourDraw As Boolean = reader.ReadBoolean
        ' Each ReadInt32 consumes four bytes. This group ends the discarded header, and the part's
        ' own data starts on the next line.
        Dim courseGridSnap As Integer = reader.ReadInt32
        Dim saveFixedGrid As Integer = reader.ReadInt32
        Dim saveFixedCoarseGrid As Integer = reader.ReadInt32
        Dim saveStepSize As Integer = reader.ReadInt32
        Dim saveOpacity As Integer = reader.ReadInt32
        Dim savedragCircleDiameter As Integer = reader.ReadInt32
        Dim saveMaxLocalMinimumValue As Integer = reader.ReadInt32
        Dim saveAbsoluteMinGridSpacing As Integer = reader.ReadInt32
        Dim saveAbsoluteMaxGridSpacing As Integer = reader.ReadInt32
        Dim gapSize As Integer = reader.ReadInt32

        ' From here on, each value is stored on the part, and the field order must match the
        ' writer exactly.
        cADPart.cornerFlag = reader.ReadBoolean
        cADPart.topCopperPourFlag = reader.ReadBoolean
        cADPart.bottomCopperPourFlag = reader.ReadBoolean
        cADPart.descriptionString = reader.ReadString
        cADPart.layerNumber = reader.ReadInt32
        cADPart.clipBoardCircuitHeight = reader.ReadSingle
        cADPart.clipBoardCircuitWidth = reader.ReadSingle
        cADPart.saveAsDeviceFlag = reader.ReadBoolean
        cADPart.subNumberOfPorts = reader.ReadInt32
        cADPart.subCircuitFlag = reader.ReadBoolean
        cADPart.shuntArmReduction1 = reader.ReadSingle
        cADPart.shuntArmReduction2 = reader.ReadSingle
        cADPart.stepChangeReduction = reader.ReadSingle
        cADPart.openEndLengthReduction = reader.ReadSingle
        cADPart.designFrequency = reader.ReadSingle
        cADPart.diagonalOrTaperFlag = reader.ReadBoolean
        ' The four corner points are read as X then Y for each point. Swapping that order would
        ' move every corner without causing any error.
        cADPart.point1.X = reader.ReadSingle
        cADPart.point1.Y = reader.ReadSingle
        cADPart.point2.X = reader.ReadSingle
        cADPart.point2.Y = reader.ReadSingle
        cADPart.point3.X = reader.ReadSingle
        cADPart.point3.Y = reader.ReadSingle
        cADPart.point4.X = reader.ReadSingle
        cADPart.point4.Y = reader.ReadSingle
        cADPart.arrayListPosition = reader.ReadInt32
        cADPart.partNumber = reader.ReadInt32
        cADPart.partType = reader.ReadString
        cADPart.partTypeNumber = reader.ReadInt32
        cADPart.numberOfPorts = reader.ReadInt32
        cADPart.inOutPort = reader.ReadBoolean
        ' Only indices 1 to 4 are filled from the stream, and index 0 is not read, so the port
        ' array must accept indices up to 4.
        cADPart.portNumber(1) = reader.ReadInt32
        cADPart.portNumber(2) = reader.ReadInt32
        cADPart.portNumber(3) = reader.ReadInt32
        cADPart.portNumber(4) = reader.ReadInt32
        cADPart.rotation = reader.ReadInt32
        ' The five current node values are read first, then the five saved node values, and the
        ' two groups are not interleaved.
        cADPart.node1 = reader.ReadInt32
        cADPart.node2 = reader.ReadInt32
        cADPart.node3 = reader.ReadInt32
        cADPart.node4 = reader.ReadInt32
        cADPart.node5 = reader.ReadInt32
        cADPart.saveNode1 = reader.ReadInt32
        cADPart.saveNode2 = reader.ReadInt32
        cADPart.saveNode3 = reader.ReadInt32
        cADPart.saveNode4 = reader.ReadInt32
        cADPart.saveNode5 = reader.ReadInt32
        cADPart.copperPourNode1Flag = reader.ReadBoolean
        cADPart.copperPourNode2Flag = reader.ReadBoolean
        cADPart.copperPourNode3Flag = reader.ReadBoolean
        cADPart.copperPourNode4Flag = reader.ReadBoolean
        cADPart.junctionConnections = reader.ReadInt32
        cADPart.junctionHeight = reader.ReadSingle
        cADPart.discontinuityModelFlag = reader.ReadBoolean
        cADPart.selectedpart = reader.ReadBoolean
        ' ReadPen is called once for each of the four node colours, and each call consumes its own
        ' pen record. Its length is set by that helper, so these calls must stay in this sequence.
        cADPart.nodeColour1 = ReadPen(reader)
        cADPart.nodeColour2 = ReadPen(reader)
        cADPart.nodeColour3 = ReadPen(reader)
        cADPart.nodeColour4 = ReadPen(reader)
        ' The rectangle is read as X, Y, Width, Height. It is not scaled, unlike the position that
        ' follows.
        cADPart.fdtdRectf.X = reader.ReadSingle
        cADPart.fdtdRectf.Y = reader.ReadSingle
        cADPart.fdtdRectf.Width = reader.ReadSingle
        cADPart.fdtdRectf.Height = reader.ReadSingle
        ' The stored position is multiplied by ten. For example, a stored 2.5 becomes 25. Using
        ' the Double literal 10.0 makes the product a Double before it is assigned.
        cADPart.positionX = reader.ReadSingle * 10.0
        cADPart.positionY = reader.ReadSingle * 10.0
        ' The offset and bottom-right positions are used exactly as stored, with no factor of ten.
        cADPart.offsetPosition.X = reader.ReadSingle
        cADPart.offsetPosition.Y = reader.ReadSingle
        cADPart.positionBottomRight.X = reader.ReadSingle
        cADPart.positionBottomRight.Y = reader.ReadSingle
        cADPart.width = reader.ReadSingle
        cADPart.length = reader.ReadSingle
        cADPart.length2 = reader.ReadSingle
        cADPart.theta = reader.ReadSingle
        cADPart.separation = reader.ReadSingle
        cADPart.coupling = reader.ReadSingle
        cADPart.Ereff = reader.ReadSingle
        cADPart.EreffEven = reader.ReadSingle
        cADPart.EreffOdd = reader.ReadSingle
        cADPart.zoe = reader.ReadSingle
        cADPart.zoo = reader.ReadSingle
        cADPart.Zo = reader.ReadSingle
        cADPart.Value = reader.ReadSingle
        cADPart.valueImaginary = reader.ReadSingle
        cADPart.RCL = reader.ReadString
        cADPart.fileName = reader.ReadString
        cADPart.locationOfFile = reader.ReadString
        ' The prefix is read as a Single and is followed separately by its letter string, so the
        ' writer must store them in that pair order.
        cADPart.prefix = reader.ReadSingle
        cADPart.prefixLetter = reader.ReadString
        cADPart.footPrint = reader.ReadString
        cADPart.footPrintSelectedIndex = reader.ReadInt32
        cADPart.footPrintDeviceNumber = reader.ReadInt32
        cADPart.footPrintFlag = reader.ReadBoolean
        cADPart.orientationVertical = reader.ReadBoolean
        cADPart.vertical = reader.ReadBoolean
        cADPart.horizontal = reader.ReadBoolean
        ' The two aperture values are four-byte integers, unlike the neighbouring flags, which
        ' take one byte each.
        cADPart.appertureVertical = reader.ReadInt32
        cADPart.appertureHorizontal = reader.ReadInt32
        cADPart.printGraphic = reader.ReadBoolean
        ' Only the node positions and the main position are scaled by ten when read. For example,
        ' a stored node X of 1.2 becomes 12. Multiplying by the Integer literal 10 keeps the
        ' product a Single.
        cADPart.nodePosition1.X = reader.ReadSingle * 10
        cADPart.nodePosition1.Y = reader.ReadSingle * 10
        cADPart.nodePosition2.X = reader.ReadSingle * 10
        cADPart.nodePosition2.Y = reader.ReadSingle * 10
        cADPart.nodePosition3.X = reader.ReadSingle * 10
        cADPart.nodePosition3.Y = reader.ReadSingle * 10
        cADPart.nodePosition4.X = reader.ReadSingle * 10
        cADPart.nodePosition4.Y = reader.ReadSingle * 10
        ' Offset node positions are not scaled. Each one has a matching flag read after all four
        ' points.
        cADPart.offsetNodePosition1.X = reader.ReadSingle
        cADPart.offsetNodePosition1.Y = reader.ReadSingle
        cADPart.offsetNodePosition2.X = reader.ReadSingle
        cADPart.offsetNodePosition2.Y = reader.ReadSingle
        cADPart.offsetNodePosition3.X = reader.ReadSingle
        cADPart.offsetNodePosition3.Y = reader.ReadSingle
        cADPart.offsetNodePosition4.X = reader.ReadSingle
        cADPart.offsetNodePosition4.Y = reader.ReadSingle
        cADPart.offsetNodePositionFlag1 = reader.ReadBoolean
        cADPart.offsetNodePositionFlag2 = reader.ReadBoolean
        cADPart.offsetNodePositionFlag3 = reader.ReadBoolean
        cADPart.offsetNodePositionFlag4 = reader.ReadBoolean
        ' Each of the two draw rectangles takes four singles, X, Y, Width and Height, giving
        ' sixteen bytes per rectangle.
        cADPart.drawPosition1.X = reader.ReadSingle
        cADPart.drawPosition1.Y = reader.ReadSingle
        cADPart.drawPosition1.Width = reader.ReadSingle
        cADPart.drawPosition1.Height = reader.ReadSingle
        cADPart.drawPosition2.X = reader.ReadSingle
        cADPart.drawPosition2.Y = reader.ReadSingle
        cADPart.drawPosition2.Width = reader.ReadSingle
        cADPart.drawPosition2.Height = reader.ReadSingle
        ' The draw node positions are stored as read, with no scaling, even though the node
        ' positions above were multiplied by ten.
        cADPart.drawNodePosition1.X = reader.ReadSingle
        cADPart.drawNodePosition1.Y = reader.ReadSingle
        cADPart.drawNodePosition2.X = reader.ReadSingle
        cADPart.drawNodePosition2.Y = reader.ReadSingle
        cADPart.drawNodePosition3.X = reader.ReadSingle
        cADPart.drawNodePosition3.Y = reader.ReadSingle
        cADPart.drawNodePosition4.X = reader.ReadSingle
        cADPart.drawNodePosition4.Y = reader.ReadSingle
        cADPart.copperPourViasFlag = reader.ReadBoolean
        ' ReadPen and ReadSolidBrush each consume their own record from the stream. The fill flag
        ' sits between the pen and the brush, so its position in the order matters.
        cADPart.drawColour = ReadPen(reader)
        cADPart.drawFillFlag = reader.ReadBoolean
        cADPart.drawStringBrush = ReadSolidBrush(reader)
        ' The two string positions are read as X then Y, before the string itself and its colour
        ' brush.
        cADPart.drawStringPosition1.X = reader.ReadSingle
        cADPart.drawStringPosition1.Y = reader.ReadSingle
        cADPart.drawStringPosition2.X = reader.ReadSingle
        cADPart.drawStringPosition2.Y = reader.ReadSingle
        cADPart.drawString = reader.ReadString
        cADPart.drawStringColour = ReadSolidBrush(reader)
        ' The font is not read from the stream. It is copied from the main layout box's current
        ' font, so no bytes are consumed here, and the next read continues straight on with the
        ' description offset rectangle. This line needs the main form and its layout box to be
        ' reachable when it runs.
        cADPart.drawStringFont = Selrorio.Frmmain.LayoutBoxMain.picboxFont
        ' The horizontal and vertical description offsets are each read as four singles, with the
        ' horizontal one first.
        cADPart.drawDescripitonStringOffsetPosHorizontal.X = reader.ReadSingle
        cADPart.drawDescripitonStringOffsetPosHorizontal.Y = reader.ReadSingle
        cADPart.drawDescripitonStringOffsetPosHorizontal.Width = reader.ReadSingle
        cADPart.drawDescripitonStringOffsetPosHorizontal.Height = reader.ReadSingle
        cADPart.drawDescripitonStringOffsetPosVertical.X = reader.ReadSingle
        cADPart.drawDescripitonStringOffsetPosVertical.Y = reader.ReadSingle
        cADPart.drawDescripitonStringOffsetPosVertical.Width = reader.ReadSingle
        cADPart.drawDescripitonStringOffsetPosVertical.Height = reader.ReadSingle
        cADPart.drawDescriptionString = reader.ReadString
        ' The four reduction flags are one byte each, read in the same sequence as the reduction
        ' values they relate to above.
        cADPart.OpenCircuitEndReductionFlag = reader.ReadBoolean
        cADPart.StepChangeEndReductionFlag = reader.ReadBoolean
        cADPart.ShuntArmTeeJunctionReduction1Flag = reader.ReadBoolean
        cADPart.ShuntArmTeeJunctionReduction2Flag = reader.ReadBoolean
        ' Indices 0 to 2 of the coupling factor are read, so that array must accept at least three
        ' entries. This is the last value in the record.
        cADPart.couplingFactor(0) = reader.ReadSingle
        cADPart.couplingFactor(1) = reader.ReadSingle
        cADPart.couplingFactor(2) = reader.ReadSingle

        ' At this point the reader sits right after the third coupling factor. A caller reading
        ' several parts in a row can call this function again straight away.
        Return cADPart
    End Function

End Module
End Namespace
