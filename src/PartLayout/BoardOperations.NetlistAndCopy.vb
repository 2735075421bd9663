' Turns a list of placed parts into netlist text, recursing into subcircuit members. It also
' provides helpers that copy part and radial-stub state field by field, normalise unconnected
' nodes in place, and scale and shift outline and copper-pour corners. BuildNetlistText relies
' only on the resource strings it places between values and on the footprint test it asks
' PartPlacement for. The copy routines overwrite an existing destination object rather than
' creating one, so the caller must supply it. Option Compare Text makes string equality here,
' including the subcircuit type test, case-insensitive.
Option Compare Text

Imports Selrorio

Namespace PartLayout
    Partial Module BoardOperations
#Region "Re arrange List Function"
        ''' <summary>
        ''' Builds the text by plain concatenation: a header, then one line per part in list order,
        ''' with subcircuit contents nested between two resource strings ahead of the subcircuit's
        ''' own line. The list is only read, never reassigned, despite being passed ByRef.
        ''' </summary>
        Public Function BuildNetlistText(ByRef partList As ArrayList) As String
            ' One scratch buffer is reused for every part; each slot is overwritten before it is
            ' printed, so values from an earlier part never leak into a later line.
            Dim nodeArray(4) As Integer
            Dim resultStr As String = ""
            ' The count is of this list's own entries only; a nested call writes its own header
            ' carrying the number of devices in that subcircuit.
            resultStr = resultStr + ResourceStrings.GetString(54087) + CStr(partList.Count) + ResourceStrings.GetString(14641)
            resultStr = resultStr + ResourceStrings.GetString(54120)
            For Each partObject As partObjectClass In partList
                ' Subcircuit parts are not skipped: after their member block is emitted they still
                ' fall through to the footprint test below and get a line of their own.
                If partObject.part.partType = Frmmain.Subcircuitt Then
                    Dim subcircuitList As New ArrayList
                    ' Members are copied into a fresh ArrayList because the recursive call takes
                    ' an ArrayList; nesting depth of the output follows the nesting of
                    ' multipleDevice.partArray.
                    For Each singleDevice As partObjectClass In partObject.multipleDevice.partArray
                        subcircuitList.Add(singleDevice)
                    Next
                    resultStr = resultStr + ResourceStrings.GetString(54258)
                    resultStr = resultStr + BuildNetlistText(subcircuitList)
                    resultStr = resultStr + ResourceStrings.GetString(54297)
                End If
                ' Footprint parts list one node per pad, so their lines vary in length, while
                ' other parts always carry exactly five node fields.
                If PartPlacement.IsFootprintPart(partObject.part) = True Then
                    resultStr = resultStr + partObject.part.partPosition + ResourceStrings.GetString(15736) + CStr(partObject.part.partNumber) + ResourceStrings.GetString(15736) + partObject.part.partType + ResourceStrings.GetString(15736) + CStr(partObject.part.partTypeNumber) + ResourceStrings.GetString(39852)
                    For Each pad As PadClass In partObject.multipleDevice.padArray.padArrayList
                        ' Negative pad nodes print as 0, e.g. pad.node = -1 gives "0" and pad.node
                        ' = 12 gives "12"; the pad object itself is left unchanged.
                        If pad.node < 0 Then nodeArray(0) = 0 Else nodeArray(0) = pad.node
                        resultStr = resultStr + ResourceStrings.GetString(39852) + CStr(nodeArray(0))
                    Next
                    resultStr = resultStr + ResourceStrings.GetString(14641)
                Else
                    ' The same four identifying fields as the footprint branch, but followed by
                    ' the five fixed node slots rather than a pad list.
                    resultStr = resultStr + partObject.part.partPosition + ResourceStrings.GetString(15736) + CStr(partObject.part.partNumber) + ResourceStrings.GetString(15736) + partObject.part.partType + ResourceStrings.GetString(15736) + CStr(partObject.part.partTypeNumber) + ResourceStrings.GetString(15736)
                    ' Any negative node is written as 0 only in the text, e.g. node1 = -3, node2 =
                    ' 4 print as 0 and 4; the part keeps its stored values.
                    If partObject.part.node1 < 0 Then nodeArray(0) = 0 Else nodeArray(0) = partObject.part.node1
                    If partObject.part.node2 < 0 Then nodeArray(1) = 0 Else nodeArray(1) = partObject.part.node2
                    If partObject.part.node3 < 0 Then nodeArray(2) = 0 Else nodeArray(2) = partObject.part.node3
                    If partObject.part.node4 < 0 Then nodeArray(3) = 0 Else nodeArray(3) = partObject.part.node4
                    If partObject.part.node5 < 0 Then nodeArray(4) = 0 Else nodeArray(4) = partObject.part.node5
                    resultStr = resultStr + ResourceStrings.GetString(39852) + CStr(nodeArray(0)) + ResourceStrings.GetString(39852) + CStr(nodeArray(1)) + ResourceStrings.GetString(39852) + CStr(nodeArray(2)) + ResourceStrings.GetString(39852) + CStr(nodeArray(3)) + ResourceStrings.GetString(39852) + CStr(nodeArray(4)) + ResourceStrings.GetString(14641)
                End If
            Next
            Return resultStr
        End Function

        ''' <summary>
        ''' For each entry, reads a line count through a late-bound property whose name comes from a
        ''' resource string, then steps lineIndex from 1 to that count; a count of 0 or less runs no
        ''' iterations.
        ''' </summary>
        Public Sub ScanSubcircuits(ByRef partList As ArrayList, ByRef subcircuitText As String)
            For Each partEntry In partList
                ' CallByName resolves the member by name at run time, so an entry lacking it fails
                ' here rather than at compile time, and CInt throws if the returned value cannot
                ' convert to Integer.
                Dim intNumberOfInterconnectLines As Integer = CInt(CallByName(partEntry, ResourceStrings.GetString(54332), CallType.Get))
                For lineIndex = 1 To intNumberOfInterconnectLines
                Next
            Next
        End Sub
#End Region
#Region "Sub Stuff"
        ''' <summary>
        ''' Changes the stored parts themselves, unlike BuildNetlistText, which only maps negative
        ''' nodes to 0 in its output.
        ''' </summary>
        Public Sub ResetUnconnectedNodes(ByRef partList As ArrayList)
            For index = 0 To partList.Count - 1
                Dim partObject As partObjectClass = partList.Item(index)
                ' Only the exact value -1 is replaced; other negative values such as -2 are left
                ' as they are.
                If partObject.part.node1 = -1 Then partObject.part.node1 = 0
                If partObject.part.node2 = -1 Then partObject.part.node2 = 0
                If partObject.part.node3 = -1 Then partObject.part.node3 = 0
                If partObject.part.node4 = -1 Then partObject.part.node4 = 0
                ' Stores the element back into the same slot, so the list keeps its order and
                ' length.
                partList.Item(index) = partObject
            Next
        End Sub
        ''' <summary>
        ''' Overwrites the listed members of an existing destination with the source's values, one
        ''' assignment each; members not named here keep whatever the destination already held.
        ''' Neither reference is reassigned, so the caller's variables still point at the same
        ''' objects afterwards.
        ''' </summary>
        Public Sub CopyPartState(ByRef destinationPart As partClass, ByRef sourcePart As partClass)
            destinationPart.arrayListPosition = sourcePart.arrayListPosition
            destinationPart.partNumber = sourcePart.partNumber
            destinationPart.partType = sourcePart.partType
            destinationPart.partTypeNumber = sourcePart.partTypeNumber
            destinationPart.numberOfPorts = sourcePart.numberOfPorts
            destinationPart.inOutPort = sourcePart.inOutPort
            destinationPart.portNumber = sourcePart.portNumber
            destinationPart.rotation = sourcePart.rotation
            destinationPart.node1 = sourcePart.node1
            destinationPart.node2 = sourcePart.node2
            destinationPart.node3 = sourcePart.node3
            destinationPart.node4 = sourcePart.node4
            destinationPart.node5 = sourcePart.node5
            destinationPart.saveNode1 = sourcePart.saveNode1
            destinationPart.saveNode2 = sourcePart.saveNode2
            destinationPart.saveNode3 = sourcePart.saveNode3
            destinationPart.saveNode4 = sourcePart.saveNode4
            destinationPart.copperPourNode1Flag = sourcePart.copperPourNode1Flag
            destinationPart.copperPourNode2Flag = sourcePart.copperPourNode2Flag
            destinationPart.copperPourNode3Flag = sourcePart.copperPourNode3Flag
            destinationPart.copperPourNode4Flag = sourcePart.copperPourNode4Flag
            destinationPart.junctionConnections = sourcePart.junctionConnections
            destinationPart.discontinuityModelFlag = sourcePart.discontinuityModelFlag
            destinationPart.selectedpart = sourcePart.selectedpart
            destinationPart.nodeColour1 = sourcePart.nodeColour1
            destinationPart.nodeColour2 = sourcePart.nodeColour2
            destinationPart.nodeColour3 = sourcePart.nodeColour3
            destinationPart.nodeColour4 = sourcePart.nodeColour4
            destinationPart.positionX = sourcePart.positionX
            destinationPart.positionY = sourcePart.positionY
            destinationPart.offsetPosition = sourcePart.offsetPosition
            destinationPart.positionBottomRight = sourcePart.positionBottomRight
            destinationPart.width = sourcePart.width
            destinationPart.length = sourcePart.length
            destinationPart.theta = sourcePart.theta
            destinationPart.separation = sourcePart.separation
            destinationPart.coupling = sourcePart.coupling
            destinationPart.Ereff = sourcePart.Ereff
            destinationPart.EreffEven = sourcePart.EreffEven
            destinationPart.EreffOdd = sourcePart.EreffOdd
            destinationPart.zoe = sourcePart.zoe
            destinationPart.zoo = sourcePart.zoo
            destinationPart.Zo = sourcePart.Zo
            destinationPart.Value = sourcePart.Value
            destinationPart.RCL = sourcePart.RCL
            destinationPart.fileName = sourcePart.fileName
            destinationPart.locationOfFile = sourcePart.locationOfFile
            destinationPart.prefix = sourcePart.prefix
            destinationPart.footPrint = sourcePart.footPrint
            destinationPart.orientationVertical = sourcePart.orientationVertical
            destinationPart.vertical = sourcePart.vertical
            destinationPart.horizontal = sourcePart.horizontal
            destinationPart.appertureVertical = sourcePart.appertureVertical
            destinationPart.appertureHorizontal = sourcePart.appertureHorizontal
            destinationPart.printGraphic = sourcePart.printGraphic
            destinationPart.nodePosition1 = sourcePart.nodePosition1
            destinationPart.nodePosition2 = sourcePart.nodePosition2
            destinationPart.nodePosition3 = sourcePart.nodePosition3
            destinationPart.nodePosition4 = sourcePart.nodePosition4
            destinationPart.offsetNodePosition1 = sourcePart.offsetNodePosition1
            destinationPart.offsetNodePosition2 = sourcePart.offsetNodePosition2
            destinationPart.offsetNodePosition3 = sourcePart.offsetNodePosition3
            destinationPart.offsetNodePosition4 = sourcePart.offsetNodePosition4
            destinationPart.offsetNodePositionFlag1 = sourcePart.offsetNodePositionFlag1
            destinationPart.offsetNodePositionFlag2 = sourcePart.offsetNodePositionFlag2
            destinationPart.offsetNodePositionFlag3 = sourcePart.offsetNodePositionFlag3
            destinationPart.offsetNodePositionFlag4 = sourcePart.offsetNodePositionFlag4
            destinationPart.drawPosition1 = sourcePart.drawPosition1
            destinationPart.drawPosition2 = sourcePart.drawPosition2
            destinationPart.drawNodePosition1 = sourcePart.drawNodePosition1
            destinationPart.drawNodePosition2 = sourcePart.drawNodePosition2
            destinationPart.drawNodePosition3 = sourcePart.drawNodePosition3
            destinationPart.drawNodePosition4 = sourcePart.drawNodePosition4
            destinationPart.drawImageFlag = sourcePart.drawImageFlag
            destinationPart.drawImage = sourcePart.drawImage
            destinationPart.drawColour = sourcePart.drawColour
            destinationPart.drawFillFlag = sourcePart.drawFillFlag
            destinationPart.drawStringBrush = sourcePart.drawStringBrush
            destinationPart.drawStringPosition1 = sourcePart.drawStringPosition1
            destinationPart.drawStringPosition2 = sourcePart.drawStringPosition2
            destinationPart.drawString = sourcePart.drawString
            destinationPart.drawStringColour = sourcePart.drawStringColour
            destinationPart.drawStringFont = sourcePart.drawStringFont
            destinationPart.drawDescripitonStringOffsetPosHorizontal = sourcePart.drawDescripitonStringOffsetPosHorizontal
            destinationPart.drawDescripitonStringOffsetPosVertical = sourcePart.drawDescripitonStringOffsetPosVertical
            destinationPart.drawDescriptionString = sourcePart.drawDescriptionString
        End Sub
        ''' <summary>
        ''' Copies scalar settings one by one, then a single indexed element of each node,
        ''' scattering, Snode and port array, then the outline and copper-pour point arrays
        ''' coordinate by coordinate into the destination's existing arrays.
        ''' </summary>
        Public Sub CopyRadialStubState(ByRef destinationStub As RadialStubClass, ByRef sourceStub As RadialStubClass)
            destinationStub.value = sourceStub.value
            destinationStub.rightPos = sourceStub.rightPos
            destinationStub.bottomPos = sourceStub.bottomPos
            destinationStub.partTypeNumber = sourceStub.partTypeNumber
            destinationStub.partNumber = sourceStub.partNumber
            destinationStub.yPos = sourceStub.yPos
            destinationStub.xPos = sourceStub.xPos
            destinationStub.Thickness = sourceStub.Thickness
            destinationStub.frequency = sourceStub.frequency
            destinationStub.theta = sourceStub.theta
            destinationStub.Distance = sourceStub.Distance
            destinationStub.RelativePermittivity = sourceStub.RelativePermittivity
            destinationStub.LoadImpedance = sourceStub.LoadImpedance
            destinationStub.CharacteristicImpedance = sourceStub.CharacteristicImpedance
            destinationStub.InnerRadius = sourceStub.InnerRadius
            destinationStub.OuterRadius = sourceStub.OuterRadius
            destinationStub.Ereff = sourceStub.Ereff
            ' Only index 1 is copied in each of these four arrays; any other elements of the
            ' destination arrays keep their previous values.
            destinationStub.nodes(1) = sourceStub.nodes(1)
            destinationStub.scattering(1, 1) = sourceStub.scattering(1, 1)
            destinationStub.Snode(1) = sourceStub.Snode(1)
            destinationStub.portArray(1) = sourceStub.portArray(1)
            ' Copies indices 0 to 14, fifteen points per array; both destination arrays and both
            ' source arrays must hold at least fifteen elements or the loop throws
            ' IndexOutOfRangeException.
            For pointIndex As Integer = 0 To 14
                destinationStub.pointArray(pointIndex).X = sourceStub.pointArray(pointIndex).X
                destinationStub.pointArray(pointIndex).Y = sourceStub.pointArray(pointIndex).Y
                destinationStub.copperPourPointArray(pointIndex).X = sourceStub.copperPourPointArray(pointIndex).X
                destinationStub.copperPourPointArray(pointIndex).Y = sourceStub.copperPourPointArray(pointIndex).Y
            Next
        End Sub
        ''' <summary>
        ''' Replaces copperPourPoints with a freshly calculated array, then maps the first four
        ''' points of both arrays with p / 10 + offset. Each array needs at least four elements, and
        ''' any points beyond index 3 are left unscaled.
        ''' </summary>
        Public Sub OffsetCopperPourPoints(ByRef part As partClass, ByRef outlinePoints() As PointF, ByRef copperPourPoints() As PointF, ByRef offset As PointF)
            ' The copper pour is calculated before the outline is scaled below, so it is derived
            ' from the raw outline coordinates; moving this call after the outline scaling would
            ' feed it already divided and shifted points.
            copperPourPoints = Frmmain.LayoutBoxMain.CalculateCopperPour(part, outlinePoints)
            ' Each coordinate is divided by 10 and then shifted, e.g. X = 250 with offset.X = 5
            ' gives 250 / 10 + 5 = 30.
            copperPourPoints(0).X = copperPourPoints(0).X / 10 + offset.X
            copperPourPoints(0).Y = copperPourPoints(0).Y / 10 + offset.Y
            copperPourPoints(1).X = copperPourPoints(1).X / 10 + offset.X
            copperPourPoints(1).Y = copperPourPoints(1).Y / 10 + offset.Y
            copperPourPoints(2).X = copperPourPoints(2).X / 10 + offset.X
            copperPourPoints(2).Y = copperPourPoints(2).Y / 10 + offset.Y
            copperPourPoints(3).X = copperPourPoints(3).X / 10 + offset.X
            copperPourPoints(3).Y = copperPourPoints(3).Y / 10 + offset.Y

            ' The caller's outline array is scaled in place with the same divide-then-shift rule,
            ' so calling this twice on the same array divides its first four points by 10 again.
            outlinePoints(0).X = outlinePoints(0).X / 10 + offset.X
            outlinePoints(0).Y = outlinePoints(0).Y / 10 + offset.Y
            outlinePoints(1).X = outlinePoints(1).X / 10 + offset.X
            outlinePoints(1).Y = outlinePoints(1).Y / 10 + offset.Y
            outlinePoints(2).X = outlinePoints(2).X / 10 + offset.X
            outlinePoints(2).Y = outlinePoints(2).Y / 10 + offset.Y
            outlinePoints(3).X = outlinePoints(3).X / 10 + offset.X
            outlinePoints(3).Y = outlinePoints(3).Y / 10 + offset.Y
        End Sub
#End Region
    End Module
End Namespace
