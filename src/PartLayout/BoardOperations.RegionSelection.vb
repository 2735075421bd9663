' Rectangle selection on the layout board: SelectPartsInRegion turns two drag points into a
' normalized rectangle and tests every part's screen bounds against it. Hit parts are cloned into
' one container part, which is returned. On a cut, the caller's list is rebuilt from the
' unselected clones after ClearUnconnectedNodes zeroes any node with no partner. The code shares
' partScale, xScale, boardComponentsTop, copyCut and currentpartEmpty with the rest of the module.
' Coordinate changes go through LayoutBoxMain and MainForm.
Option Compare Text

#Region " Imports "

Imports System
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms
Imports Selrorio
Imports Selrorio.Frmmain

#End Region

Namespace PartLayout
Partial Module BoardOperations

    Function SelectPartsInRegion(ByRef partsList As ArrayList, _
                                 firstPoint As PointF, _
                                 endPoint As PointF) As partObjectClass
        '********************************************************************************
        'Parameters: firstPoint start point , endPoint end point of the selection rectangle
        '********************************************************************************
        Dim part As New partObjectClass
        Dim mousePartTemp As New RectangleF
        Dim mouseArea As New RectangleF, boardArea As New RectangleF
        Dim returnArrayList As New ArrayList
        Dim itemCount As Integer, collisionFlag As Boolean, componentSelectedFlag As Boolean
        Dim duplicateCount As New ArrayList
        Dim secondCount As Integer

        ' The container starts as a fresh part with defaults and is typed as a subcircuit so that
        ' selected devices can be collected in its multipleDevice.partArray.
        InitPartDefaults(part.part, ResourceStrings.GetString(21489))
        Dim valFlag As Boolean = True
        FillPartsRecursive(part, valFlag)

        part.part.partType = Subcircuitt
        part.part.subCircuitFlag = False
        part.part.collisionFlag = False
        ' The drag rectangle is normalized so either drag direction gives the same area; e.g.
        ' first (50,80) and end (20,30) give X=20, Y=30, Width=30, Height=50.
        If firstPoint.X < endPoint.X Then
            mouseArea.Width = endPoint.X - firstPoint.X
            mouseArea.X = firstPoint.X
        Else
            mouseArea.Width = firstPoint.X - endPoint.X
            mouseArea.X = endPoint.X
        End If
        If firstPoint.Y < endPoint.Y Then
            mouseArea.Height = endPoint.Y - firstPoint.Y
            mouseArea.Y = firstPoint.Y
        Else
            mouseArea.Height = firstPoint.Y - endPoint.Y
            mouseArea.Y = endPoint.Y
        End If
        For itemCount = 0 To partsList.Count - 1
            Dim partTemp As partObjectClass
            partTemp = partsList(itemCount)
            ' The part's screen size is length times partScale/10 over xScale, along X when
            ' horizontal and along Y when vertical. Its position is the lower-right corner, so the
            ' size is subtracted. E.g. length 20, partScale 10, xScale 2 gives a width of 10.
            If partTemp.part.orientationVertical = False Then
                mousePartTemp.Height = (partTemp.part.width * partScale / 10) / xScale
                mousePartTemp.Width = (partTemp.part.length * partScale / 10) / xScale
                mousePartTemp.X = LayoutBoxMain.convertBoardToMouseX(partTemp.part.positionX) - mousePartTemp.Width
                mousePartTemp.Y = LayoutBoxMain.convertBoardToMouseY(partTemp.part.positionY) - mousePartTemp.Height
            Else
                mousePartTemp.Width = (partTemp.part.width * partScale / 10) / xScale
                mousePartTemp.Height = (partTemp.part.length * partScale / 10) / xScale
                mousePartTemp.X = LayoutBoxMain.convertBoardToMouseX(partTemp.part.positionX) - mousePartTemp.Width
                mousePartTemp.Y = LayoutBoxMain.convertBoardToMouseY(partTemp.part.positionY) - mousePartTemp.Height
            End If
            ' Footprint parts replace that box with their pad bounds, divided by 10000 before the
            ' same scaling. Their X/Y are converted directly, so the pad bounds' X/Y serve as the
            ' top-left corner.
            If PartPlacement.IsFootprintPart(partTemp.part) Then
                mousePartTemp = GetPadBounds(partTemp)
                mousePartTemp.Width = (mousePartTemp.Width / 10000) * partScale / 10 / xScale
                mousePartTemp.Height = (mousePartTemp.Height / 10000) * partScale / 10 / xScale
                mousePartTemp.X = LayoutBoxMain.convertBoardToMouseX(mousePartTemp.X)
                mousePartTemp.Y = LayoutBoxMain.convertBoardToMouseY(mousePartTemp.Y)
            End If
            ' Subcircuits are tested in board coordinates through IsMouseOverPart; every other
            ' part is compared in mouse coordinates.
            If partTemp.part.partType = Subcircuitt Then
                boardArea.X = MainForm.convertMouseToBoardPositionX(mouseArea.X)
                boardArea.Y = MainForm.convertMouseToBoardPositionY(mouseArea.Y)
                boardArea.Width = MainForm.convertMouseToBoardPositionX(mouseArea.Width)
                boardArea.Height = MainForm.convertMouseToBoardPositionX(mouseArea.Height)

                collisionFlag = IsMouseOverPart(partTemp, boardArea)
            Else
                collisionFlag = LayoutBoxMain.mouseCollisionDetect(mouseArea, mousePartTemp)
            End If
            ' A hit marks the list entry as selected and writes it back into partsList.
            If collisionFlag Then
                Dim tempDeviceObject As New partObjectClass
                componentSelectedFlag = True
                partTemp.part.selectedpart = True
                partsList(itemCount) = partTemp

                If partTemp.part.partType = Subcircuitt Then
                    ' Selecting a subcircuit replaces the whole container with its clone, so
                    ' devices added to the earlier container are not in the returned part.
                    part = partTemp.Clone
                    valFlag = True
                    FillPartsRecursive(part, valFlag)
                Else
                    ' Any other hit part goes in as a filled clone with saveAsDeviceFlag set,
                    ' appended to the container's device list.
                    tempDeviceObject = partTemp.Clone
                    valFlag = True
                    FillPartsRecursive(tempDeviceObject, valFlag)
                    tempDeviceObject.part.saveAsDeviceFlag = True
                    part.multipleDevice.partArray.Add(tempDeviceObject)

                    ' For a via, the first top-side component with the same nonzero node5 is
                    ' recorded for removal. That component's node1 and node2 values are then
                    ' cleared wherever they appear as node1 or node2 across boardComponentsTop,
                    ' the component itself included.
                    If partTemp.part.partType = Viass Then
                        Dim foundNodePin5Flag As Boolean = False
                        Dim pin5DevicePart As partObjectClass = Nothing
                        Dim newCount1 As Integer
                        If boardComponentsTop.Count > 0 Then
                            For newCount1 = 0 To boardComponentsTop.Count - 1
                                pin5DevicePart = boardComponentsTop(newCount1)
                                ' Node 0 is unconnected, so it matches nothing.
                                If partTemp.part.node5 <> 0 And partTemp.part.node5 = pin5DevicePart.part.node5 Then
                                    If Not duplicateCount.Contains(newCount1) Then duplicateCount.Add(newCount1)
                                    foundNodePin5Flag = True
                                    Exit For
                                End If
                            Next

                            If foundNodePin5Flag = True Then
                                ' The component's own nodes are cleared in the loop too, so they
                                ' are read once beforehand.
                                Dim pin5Node1 As Integer = pin5DevicePart.part.node1
                                Dim pin5Node2 As Integer = pin5DevicePart.part.node2
                                For newCount1 = 0 To boardComponentsTop.Count - 1
                                    Dim boardVariable As partObjectClass
                                    boardVariable = boardComponentsTop(newCount1)

                                    If pin5Node1 = boardVariable.part.node1 Then
                                        boardVariable.part.node1 = 0
                                    End If
                                    If pin5Node1 = boardVariable.part.node2 Then
                                        boardVariable.part.node2 = 0
                                    End If
                                    If pin5Node2 = boardVariable.part.node1 Then
                                        boardVariable.part.node1 = 0
                                    End If
                                    If pin5Node2 = boardVariable.part.node2 Then
                                        boardVariable.part.node2 = 0
                                    End If
                                    boardComponentsTop(newCount1) = boardVariable
                                Next
                            End If
                        End If
                    End If
                End If
            Else
                ' Parts outside the rectangle are cloned into returnArrayList only while copyCut
                ' is 0; on a cut that list becomes the new contents of partsList.
                If copyCut = 0 Then
                    Dim tempWire As New partObjectClass
                    tempWire = partTemp.Clone
                    valFlag = True
                    FillPartsRecursive(tempWire, valFlag)
                    returnArrayList.Add(tempWire)
                End If
            End If
        Next
        ' Removals wait until the scan ends so that itemCount stays aligned with partsList while
        ' it is being walked, and go from the highest index down so no removal shifts another.
        duplicateCount.Sort()
        For secondCount = duplicateCount.Count - 1 To 0 Step -1
            partsList.RemoveAt(CInt(duplicateCount(secondCount)))
        Next
        ' After the loop collisionFlag holds only the last part's result; e.g. three parts where
        ' only the first was hit leave it False.
        part.part.collisionFlag = collisionFlag
        ' On a cut with at least one hit, dangling nodes are cleared in both the remaining and the
        ' selected sets. Selected devices keep unmatched nodes when the container's
        ' saveAsDeviceFlag is True. Clear empties the original list object before the ByRef
        ' reassignment, so any other reference to it sees an empty list.
        If copyCut = CopyCutEnum.cut And componentSelectedFlag Then
            ClearUnconnectedNodes(returnArrayList, False)
            ClearUnconnectedNodes(part.multipleDevice.partArray, part.part.saveAsDeviceFlag)
            partsList.Clear()
            partsList = returnArrayList.Clone
        Else
            ' With no hit the caller gets currentpartEmpty instead of the default container.
            If componentSelectedFlag = False Then
                part = currentpartEmpty
            End If
        End If
        Return part
    End Function
    ''' <summary>
    ''' Checks every component if nodes are connected and if they arent destroys them
    ''' </summary>
    Sub ClearUnconnectedNodes(ByRef tempList As ArrayList, pin5Flag As Boolean)
        ' For each part in tempList, the port nodes are copied into a 1-based array and checked
        ' against the nodes of every other part. Any port with no match is zeroed, and the array
        ' is written back into the part or its pads.
        Dim h, n, m, k, i As Integer
        Dim part As partObjectClass
        Dim numberOfPorts As Integer
        Dim outerNumberOfPorts As Integer
        Dim outerComponent As partObjectClass
        Dim foundNode As Boolean

        For n = 0 To tempList.Count - 1
            Dim nodeArray(4) As Integer
            Dim padNodeArray(4) As Integer
            Dim temp(4) As Boolean
            part = tempList(n)

            ' A footprint has one port per pad, with pad m-1 at index m, so index 0 is left
            ' unused.
            If PartPlacement.IsFootprintPart(part.part) Then
                Dim pad As New PadClass

                numberOfPorts = part.multipleDevice.padArray.padArrayList.Count
                ReDim nodeArray(numberOfPorts)
                ReDim temp(numberOfPorts)

                For m = 1 To numberOfPorts

                    pad = part.multipleDevice.padArray.padArrayList(m - 1)
                    nodeArray(m) = pad.node
                    temp(m) = False
                Next
            Else
                ' Non-footprint parts read node1 to node4, so numberOfPorts must not exceed 4
                ' here, the top index of nodeArray and temp.
                ReDim padNodeArray(4)
                ReDim temp(4)
                nodeArray(1) = part.part.node1
                nodeArray(2) = part.part.node2
                nodeArray(3) = part.part.node3
                nodeArray(4) = part.part.node4
                numberOfPorts = part.part.numberOfPorts
                temp(1) = False
                temp(2) = False
                temp(3) = False
                temp(4) = False

            End If

            ' A port counts as connected when any part with a different partNumber has the same
            ' node value above 0. Parts sharing the partNumber, the part itself included, are
            ' skipped, and node 0 never matches.
            For i = 1 To numberOfPorts
                foundNode = False
                For h = 0 To tempList.Count - 1
                    outerComponent = tempList(h)
                    If part.part.partNumber = outerComponent.part.partNumber Then
                    Else
                        If PartPlacement.IsFootprintPart(outerComponent.part) Then
                            Dim pad As PadClass
                            outerNumberOfPorts = outerComponent.multipleDevice.padArray.padArrayList.Count
                            ReDim padNodeArray(outerNumberOfPorts)
                            For m = 1 To outerNumberOfPorts
                                pad = outerComponent.multipleDevice.padArray.padArrayList(m - 1)
                                padNodeArray(m) = pad.node
                            Next
                        Else
                            ReDim padNodeArray(4)
                            padNodeArray(1) = outerComponent.part.node1
                            padNodeArray(2) = outerComponent.part.node2
                            padNodeArray(3) = outerComponent.part.node3
                            padNodeArray(4) = outerComponent.part.node4
                            outerNumberOfPorts = outerComponent.part.numberOfPorts
                        End If
                        For m = 1 To outerNumberOfPorts
                            If nodeArray(i) = padNodeArray(m) And nodeArray(i) > 0 Then
                                temp(i) = True
                                foundNode = True
                            End If
                        Next
                    End If
                Next
                ' For an unmatched port on a subcircuit, that node is cleared on every inner
                ' device. For any other part it is dropped, unless pin5Flag is set, which marks
                ' the port as kept.
                If foundNode = False Then
                    If part.part.partType = Subcircuitt Then
                        For m = 0 To part.multipleDevice.partArray.Count - 1
                            outerComponent = part.multipleDevice.partArray(m)
                            If nodeArray(i) = outerComponent.part.node1 Then
                                outerComponent.part.node1 = 0
                            End If
                            If nodeArray(i) = outerComponent.part.node2 Then
                                outerComponent.part.node2 = 0
                            End If
                            If nodeArray(i) = outerComponent.part.node3 Then
                                outerComponent.part.node3 = 0
                            End If
                            If nodeArray(i) = outerComponent.part.node4 Then
                                outerComponent.part.node4 = 0
                            End If
                            part.multipleDevice.partArray(m) = outerComponent
                        Next
                    Else
                        If pin5Flag = False Then
                            nodeArray(i) = 0
                        Else
                            temp(i) = True
                        End If
                    End If
                End If

            Next
            'make non connected nodes to 0
            If PartPlacement.IsFootprintPart(part.part) Then
                ' Footprints start the zeroing pass at index 0, which is never written back.
                ' Example: a part with node1=7 and node2=9, where only another part uses 9, ends
                ' with node1=0 and node2=9.
                m = 0
            Else
                m = 1
            End If
            For k = m To numberOfPorts
                If temp(k) = False Then
                    nodeArray(k) = 0
                End If
            Next


            ' The filtered nodes go back in the same order they were read: pads by position for
            ' footprints, node1 to node4 for other parts.
            If PartPlacement.IsFootprintPart(part.part) Then
                numberOfPorts = part.multipleDevice.padArray.padArrayList.Count
                Dim pad As PadClass
                For m = 1 To numberOfPorts
                    pad = part.multipleDevice.padArray.padArrayList(m - 1)
                    pad.node = nodeArray(m)
                    part.multipleDevice.padArray.padArrayList(m - 1) = pad
                Next
            Else
                part.part.node1 = nodeArray(1)
                part.part.node2 = nodeArray(2)
                part.part.node3 = nodeArray(3)
                part.part.node4 = nodeArray(4)
            End If
            tempList(n) = part
        Next
    End Sub

    ''' <summary>
    ''' For each rectangle, the given X/Y are taken as the far corner (t2, s2), and the opposite
    ''' corner (t1, s1) is found by subtracting the size scaled by partScale. E.g. X=100, Width=4,
    ''' partScale 5 gives t1.X=80. The points are held only in locals.
    ''' </summary>
    Sub CalculateBoundsPoints(ByRef firstBounds As RectangleF, _
                              ByRef boundsName As String, _
                              ByRef secondBounds As RectangleF)
        Dim t1 As New PointF
        Dim t2 As New PointF
        t2.X = firstBounds.X
        t2.Y = firstBounds.Y
        t1.X = firstBounds.X - (firstBounds.Width * partScale)
        t1.Y = firstBounds.Y - (firstBounds.Height * partScale)

        Dim s1 As New PointF
        Dim s2 As New PointF
        s2.X = secondBounds.X
        s2.Y = secondBounds.Y
        s1.X = secondBounds.X - (secondBounds.Width * partScale)
        s1.Y = secondBounds.Y - (secondBounds.Height * partScale)


    End Sub


End Module
End Namespace
