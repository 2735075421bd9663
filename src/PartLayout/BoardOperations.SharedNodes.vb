' Keeps the integer node numbers that link part pins consistent when a device's connections are
' released or merged, and places a part's pin on screen. Ordinary parts keep their nodes in node1
' to node4, read into arrays at indexes 1 to 4 with index 0 left at 0; footprint parts keep one
' node per pad at indexes 0 to count-1. Every part is taken out of its ArrayList, changed, and
' stored back at the same index. Freed node numbers go into the shared Frmmain.unUsedNodeNo list
' and the device's part number into Frmmain.unusedNumber, and both lists are re-sorted after each
' change.
Option Compare Text
Imports System.Drawing.Point
Imports System.Math
Imports Selrorio

Namespace PartLayout
Module BoardOperations
    ''' <summary>
    ''' Clears every node that another part shares with the device and returns True if at least one
    ''' shared, nonzero node was found. For example, if the device's node2 is 7 and another part's
    ''' node1 is 7, that part's node1 becomes 0 and 7 is added to unUsedNodeNo. The device's own
    ''' nodes are always set to 0.
    ''' </summary>
    Public Function ReleaseSharedNodes(ByRef parts As ArrayList, ByRef device As partObjectClass) As Boolean
        Dim pad As PadClass
        Dim nVoltsPorts As Integer
        ' Ordinary parts always count as four ports, whatever their numberOfPorts value is.
        If PartPlacement.IsFootprintPart(device.part) Then
            nVoltsPorts = device.multipleDevice.padArray.padArrayList.Count
        Else
            nVoltsPorts = 4
        End If
        Dim vPorts As Integer = 0
        Dim i As Integer
        Dim vPorts1 As Integer
        Dim l As Integer
        ' The array has nVoltsPorts+1 slots. The unused slot (index 0 for ordinary parts, index
        ' count for footprints) stays 0.
        Dim deviceNodes(nVoltsPorts) As Integer
        If PartPlacement.IsFootprintPart(device.part) Then
            For i = 0 To device.multipleDevice.padArray.padArrayList.Count - 1
                pad = device.multipleDevice.padArray.padArrayList(i)
                deviceNodes(i) = pad.node
                ' The old node numbers are saved in deviceNodes before the device is cleared, so
                ' the scan below compares against those saved values.
                pad.node = 0
                device.multipleDevice.padArray.padArrayList(i) = pad
            Next i
        Else
            deviceNodes(1) = device.part.node1
            deviceNodes(2) = device.part.node2
            deviceNodes(3) = device.part.node3
            deviceNodes(4) = device.part.node4
            device.part.node1 = 0
            device.part.node2 = 0
            device.part.node3 = 0
            device.part.node4 = 0
        End If

        Dim pp As partObjectClass
        For i = 0 To parts.Count - 1
            pp = parts.Item(i)
            If PartPlacement.IsFootprintPart(pp.part) Then
                vPorts1 = pp.multipleDevice.padArray.padArrayList.Count
            Else
                vPorts1 = 4
            End If
            ' Uses the same layout as deviceNodes, including the spare zero slot.
            Dim pNodes(vPorts1) As Integer
            If PartPlacement.IsFootprintPart(pp.part) Then
                For vPorts = 0 To pp.multipleDevice.padArray.padArrayList.Count - 1
                    pad = pp.multipleDevice.padArray.padArrayList(vPorts)
                    pNodes(vPorts) = pad.node
                Next vPorts
            Else
                pNodes(1) = pp.part.node1
                pNodes(2) = pp.part.node2
                pNodes(3) = pp.part.node3
                pNodes(4) = pp.part.node4
            End If
            ' Both loops include their upper bound. Spare slots hold 0 and a match needs a nonzero
            ' device node, so spare slots never match. This keeps l within padArrayList and limits
            ' the Select Case to 1 through 4.
            For vPorts = 0 To nVoltsPorts
                For l = 0 To vPorts1
                    If deviceNodes(vPorts) = pNodes(l) And deviceNodes(vPorts) <> 0 Then
                        ' Set on any match, even when the node number is already in unUsedNodeNo.
                        ReleaseSharedNodes = True
                        If PartPlacement.IsFootprintPart(pp.part) Then
                            pad = pp.multipleDevice.padArray.padArrayList(l)
                            pad.node = 0
                            pp.multipleDevice.padArray.padArrayList(l) = pad
                        Else
                            Select Case l
                                Case 1
                                    pp.part.node1 = 0
                                Case 2
                                    pp.part.node2 = 0
                                Case 3
                                    pp.part.node3 = 0
                                Case 4
                                    pp.part.node4 = 0
                            End Select
                        End If

                        ' ContainsValue stops the same node number from being added twice.
                        If Not ContainsValue(Frmmain.unUsedNodeNo, deviceNodes(vPorts)) And deviceNodes(vPorts) <> 0 Then
                            Frmmain.unUsedNodeNo.Add(deviceNodes(vPorts))
                        End If
                    End If
                Next l
            Next vPorts
            ' Stores the changed part back at its index in the caller's list.
            parts.Item(i) = pp
        Next i
        Frmmain.unUsedNodeNo.Sort()
        ' The device's part number is recycled on every call, even when no node was shared.
        ' ArrayList.Add returns the index of the new entry.
        Dim addedAt As Integer = Frmmain.unusedNumber.Add(device.part.partNumber)
        Frmmain.unusedNumber.Sort()
    End Function

    ''' <summary>
    ''' Merges away the nodes that other parts share with the device. A matched port on another part
    ''' is set to -1, not 0. Inside subcircuits, the matching nodes are set to 0. The device's own
    ''' nodes end at 0. Returns True only if some node number was newly added to unUsedNodeNo.
    ''' </summary>
    Public Function MergeSharedNodes(ByRef parts As ArrayList, ByRef device As partObjectClass) As Boolean
        Dim pp1 As partObjectClass
        Dim pp2 As New partObjectClass
        Dim nodes1(4), nodes2(4), nodes2OR(4), nPorts1, nPorts2, i As Integer
        Dim k, l, m, partIndex As Integer
        Dim isAVoidedPort As Boolean
        Dim isAdded As Integer
        Dim voltsPorts As Integer
        Dim voltsNodes As Integer
        Dim pad, padd As PadClass
        'For the device
        If PartPlacement.IsFootprintPart(device.part) Then
            ' For a footprint, nodes2 is resized to pad count + 1 and loaded from index 0.
            ' Otherwise the fixed five-slot array uses indexes 1 to 4.
            ReDim nodes2(device.multipleDevice.padArray.padArrayList.Count)
            i = 0
            For Each pad In device.multipleDevice.padArray.padArrayList
                nodes2(i) = pad.node
                i = i + 1
            Next
        Else
            nodes2(1) = device.part.node1
            nodes2(2) = device.part.node2
            nodes2(3) = device.part.node3
            nodes2(4) = device.part.node4
        End If

        ' Subcircuits are scanned as four ports. Other ordinary parts use numberOfPorts, and
        ' footprints use their pad count.
        If device.part.partType = Frmmain.Subcircuitt Then
            voltsNodes = 4
        Else
            If PartPlacement.IsFootprintPart(device.part) Then
                voltsNodes = device.multipleDevice.padArray.padArrayList.Count
            Else
                voltsNodes = device.part.numberOfPorts
            End If
        End If

        isAVoidedPort = False
        Dim pp As partObjectClass
        ' For example, if the device's node1 is 5 and a part's node3 is 5, that part's node3
        ' becomes -1 and 5 is added to unUsedNodeNo.
        For partIndex = 0 To parts.Count - 1
            pp1 = parts.Item(partIndex)
            If PartPlacement.IsFootprintPart(pp1.part) Then
                ReDim nodes1(pp1.multipleDevice.padArray.padArrayList.Count)
                isAdded = 0
                For Each padd In pp1.multipleDevice.padArray.padArrayList
                    nodes1(isAdded) = padd.node
                    isAdded = isAdded + 1
                Next
            Else
                ReDim nodes1(4)
                nodes1(1) = pp1.part.node1
                nodes1(2) = pp1.part.node2
                nodes1(3) = pp1.part.node3
                nodes1(4) = pp1.part.node4
            End If
            If pp1.part.partType = Frmmain.Subcircuitt Then
                nPorts1 = 4
            Else
                If PartPlacement.IsFootprintPart(pp1.part) Then
                    nPorts1 = pp1.multipleDevice.padArray.padArrayList.Count
                Else
                    nPorts1 = pp1.part.numberOfPorts
                End If
            End If
            For k = 0 To voltsNodes
                For l = 0 To nPorts1
                    ' A part with the same part number as the device is skipped, so the device
                    ' never merges with itself.
                    If pp1.part.partNumber <> device.part.partNumber Then
                        ' The > 0 test skips unconnected 0 entries and ports already marked -1 in
                        ' this pass.
                        If nodes2(k) = nodes1(l) And nodes1(l) > 0 Then
                            ' When the device is a subcircuit, its inner parts lose their links to
                            ' the shared node. Inner footprint pads are compared with the device
                            ' node, but inner ordinary parts are compared with each of the other
                            ' part's nodes 1 to 4.
                            If device.part.partType = Frmmain.Subcircuitt Then
                                For i = 0 To device.multipleDevice.partArray.Count - 1
                                    pp2 = device.multipleDevice.partArray(i)
                                    If PartPlacement.IsFootprintPart(pp2.part) Then
                                        For j = 0 To pp2.multipleDevice.padArray.padArrayList.Count - 1
                                            pad = pp2.multipleDevice.padArray.padArrayList(j)
                                            If nodes2(k) = pad.node Then
                                                pad.node = 0
                                            End If
                                            pp2.multipleDevice.padArray.padArrayList(j) = pad
                                        Next j
                                    Else
                                        For m = 1 To 4
                                            If nodes1(m) = pp2.part.node1 Then pp2.part.node1 = 0
                                            If nodes1(m) = pp2.part.node2 Then pp2.part.node2 = 0
                                            If nodes1(m) = pp2.part.node3 Then pp2.part.node3 = 0
                                            If nodes1(m) = pp2.part.node4 Then pp2.part.node4 = 0
                                        Next
                                    End If
                                    device.multipleDevice.partArray(i) = pp2
                                Next i
                            End If

                            'if subcircuit to be deleted
                            If pp1.part.partType = Frmmain.Subcircuitt And pp1.part.saveAsDeviceFlag Then
                                ' An inner part of a subcircuit with saveAsDeviceFlag set loses
                                ' every positive node equal to the shared node.
                                For i = 0 To pp1.multipleDevice.partArray.Count - 1
                                    pp2 = pp1.multipleDevice.partArray(i)
                                    If PartPlacement.IsFootprintPart(pp2.part) Then
                                        For j = 0 To pp2.multipleDevice.padArray.padArrayList.Count - 1
                                            pad = pp2.multipleDevice.padArray.padArrayList(j)
                                            ' nodes2OR serves only as a scratch array here. Slot 0
                                            ' holds the current pad's node, and slots 1 to 4 hold
                                            ' an ordinary part's four nodes.
                                            nodes2OR(0) = pad.node
                                            If nodes2(k) = nodes2OR(0) And nodes2OR(0) > 0 Then
                                                nodes2OR(0) = 0
                                            End If
                                            pad.node = nodes2OR(0)
                                            pp2.multipleDevice.padArray.padArrayList(j) = pad
                                        Next
                                    Else
                                        nodes2OR(1) = pp2.part.node1
                                        nodes2OR(2) = pp2.part.node2
                                        nodes2OR(3) = pp2.part.node3
                                        nodes2OR(4) = pp2.part.node4
                                        For m = 1 To 4
                                            If nodes2(k) = nodes2OR(m) And nodes2OR(m) > 0 Then
                                                nodes2OR(m) = 0
                                            End If
                                        Next
                                        pp2.part.node1 = nodes2OR(1)
                                        pp2.part.node2 = nodes2OR(2)
                                        pp2.part.node3 = nodes2OR(3)
                                        pp2.part.node4 = nodes2OR(4)
                                    End If
                                    pp1.multipleDevice.partArray(i) = pp2
                                Next i
                            End If

                            ' The -1 marker stops this port from matching again in later k passes,
                            ' and it is written back into the part below.
                            nodes1(l) = -1
                            ' The return value becomes True only when the node number was not
                            ' already in the list.
                            If Not ContainsValue(Frmmain.unUsedNodeNo, nodes2(k)) And nodes2(k) <> 0 Then
                                Frmmain.unUsedNodeNo.Add(nodes2(k))
                                MergeSharedNodes = True
                            End If
                        End If
                    End If
                Next l
            Next k

            'For the device
            If PartPlacement.IsFootprintPart(pp1.part) Then
                ' Writes the edited node array back, so matched ports keep -1 and all other ports
                ' keep their old values.
                For i = 0 To pp1.multipleDevice.padArray.padArrayList.Count - 1
                    pad = pp1.multipleDevice.padArray.padArrayList(i)
                    pad.node = nodes1(i)
                    pp1.multipleDevice.padArray.padArrayList(i) = pad
                Next i
            Else
                pp1.part.node1 = nodes1(1)
                pp1.part.node2 = nodes1(2)
                pp1.part.node3 = nodes1(3)
                pp1.part.node4 = nodes1(4)
            End If
            parts.Item(partIndex) = pp1
        Next partIndex
        Frmmain.unUsedNodeNo.Sort()
        ' The device's part number is recycled, as in ReleaseSharedNodes.
        Dim addedAt As Integer = Frmmain.unusedNumber.Add(device.part.partNumber)
        Frmmain.unusedNumber.Sort()
        ' The device's nodes can be cleared now because the scan above used the copy in nodes2.
        If PartPlacement.IsFootprintPart(device.part) Then
            For i = 0 To device.multipleDevice.padArray.padArrayList.Count - 1
                pad = device.multipleDevice.padArray.padArrayList(i)
                pad.node = 0
                device.multipleDevice.padArray.padArrayList(i) = pad
            Next i
        Else
            device.part.node1 = 0
            device.part.node2 = 0
            device.part.node3 = 0
            device.part.node4 = 0
        End If

        ' Inside a subcircuit device with saveAsDeviceFlag set, every inner node is set to 0
        ' except those equal to -2, which are left unchanged.
        If device.part.partType = Frmmain.Subcircuitt And device.part.saveAsDeviceFlag Then
            For k = 0 To device.multipleDevice.partArray.Count - 1
                pp1 = device.multipleDevice.partArray(k)
                If PartPlacement.IsFootprintPart(pp1.part) Then
                    For i = 0 To pp1.multipleDevice.padArray.padArrayList.Count - 1
                        pad = pp1.multipleDevice.padArray.padArrayList(i)
                        If pad.node <> -2 And pad.node <> 0 Then
                            pad.node = 0
                        End If
                        pp1.multipleDevice.padArray.padArrayList(i) = pad
                    Next i
                Else
                    If pp1.part.node1 <> -2 And pp1.part.node1 <> 0 Then
                        pp1.part.node1 = 0
                    End If
                    If pp1.part.node2 <> -2 And pp1.part.node2 <> 0 Then
                        pp1.part.node2 = 0
                    End If
                    If pp1.part.node3 <> -2 And pp1.part.node3 <> 0 Then
                        pp1.part.node3 = 0
                    End If
                    If pp1.part.node4 <> -2 And pp1.part.node4 <> 0 Then
                        pp1.part.node4 = 0
                    End If
                End If
                device.multipleDevice.partArray(k) = pp1
            Next k
        End If
    End Function

    ''' <summary>
    ''' Picks a pin index on the device and positions that pin using the given length. Only the
    ''' device's node1 to node4 are compared, against each part's node1.
    ''' </summary>
    Public Sub PlacePartNearNode(ByRef parts As ArrayList, ByRef device As partObjectClass, ByVal length As Single, ByVal offset As Single)
        Dim i As Integer
        Dim nodes1(4), nodes2(4) As Integer
        Dim pp1 As partObjectClass
        nodes1(1) = device.part.node1
        nodes1(2) = device.part.node2
        nodes1(3) = device.part.node3
        nodes1(4) = device.part.node4
        Dim matchFound As Boolean
        matchFound = False
        For k = 0 To parts.Count - 1
            pp1 = parts.Item(k)
            nodes2(1) = pp1.part.node1
            nodes2(2) = pp1.part.node2
            nodes2(3) = pp1.part.node3
            nodes2(4) = pp1.part.node4
            For i = 1 To 4
                ' And binds tighter than Or. A pin therefore matches if its node is 0, or if it
                ' equals the part's node1 and that part is a Portt, Openn or Closedd. The search
                ' stops at the first match, so the first part checked wins whenever the device has
                ' any zero node.
                If nodes1(i) = 0 Or nodes1(i) = nodes2(1) And (pp1.part.partType = Frmmain.Portt Or pp1.part.partType = Frmmain.Openn Or pp1.part.partType = Frmmain.Closedd) Then
                    matchFound = True
                    Exit For
                End If
            Next i
            ' After a search with no match, i is 5, and with an empty list i stays 0.
            ' GetPinScreenPosition has no case for either value.
            If matchFound Then Exit For
        Next
        ' GetPinScreenPosition may move the device's position, then makes the device the current
        ' part and redraws.
        Dim point1 As Point = GetPinScreenPosition(parts, device.part, i, length)
    End Sub

    ''' <summary>
    ''' Shifts one coordinate of the part by its length, measured in mouse space and converted back
    ''' to board units, and returns the resulting point. Pins 1 and 3 store the shifted X or Y in
    ''' the part; pins 2 and 4 only return it. Any other index leaves the position unchanged and
    ''' returns a zero Point.
    ''' </summary>
    Public Function GetPinScreenPosition(ByRef parts As ArrayList, ByRef devicePart As partClass, ByVal pinIndex As Integer, ByVal length As Single) As Point
        devicePart.length = length

        Dim newPoint As Point
        Select Case pinIndex
            Case 1
                ' The offset in mouse space is length × partScale / 10 / xScale. For example,
                ' length 20, partScale 10 and xScale 2 give an offset of 10, which is subtracted
                ' from the mouse X before converting back.
                devicePart.positionX = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(devicePart.positionX) - devicePart.length * Frmmain.partScale / 10 / Frmmain.xScale)
                newPoint.X = CInt(devicePart.positionX)
                newPoint.Y = CInt(devicePart.positionY)
            Case 2
                devicePart.length = length
                ' Same shift as pin 1, but positionX is left unchanged.
                newPoint.X = CInt(AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(devicePart.positionX) - devicePart.length * Frmmain.partScale / 10 / Frmmain.xScale))
                newPoint.Y = CInt(devicePart.positionY)
            Case 3
                ' Vertical version of pin 1: it uses yScale and the Y conversions and stores the
                ' result in positionY.
                devicePart.positionY = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(devicePart.positionY) - devicePart.length * Frmmain.partScale / 10 / Frmmain.yScale)
                newPoint.X = CInt(devicePart.positionX)
                newPoint.Y = CInt(devicePart.positionY)
            Case 4
                devicePart.length = length
                newPoint.X = CInt(devicePart.positionX)
                newPoint.Y = CInt(AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(devicePart.positionY) - devicePart.length * Frmmain.partScale / 10 / Frmmain.yScale))
        End Select
        ' The changed part becomes the current part before the picture box is redrawn, so the
        ' redraw shows the new length and position.
        Frmmain.currentpartObject.part = devicePart
        AppAccessors.Forms.MainForm.PictureBox1.Refresh()
        Return newPoint
    End Function


    ''' <summary>
    ''' Linear scan that converts each item with CInt and returns True if any item equals value. It
    ''' checks every item even after a match, and returns False for an empty list.
    ''' </summary>
    Public Function ContainsValue(ByRef list As ArrayList, ByVal value As Integer) As Boolean
        For Each item In list
            If CInt(item) = value Then ContainsValue = True
        Next
    End Function

    ''' <summary>
    ''' Sets node5 to 0 on every part and stores each one back in the list.
    ''' </summary>
    Public Sub ClearNode5(ByRef parts As ArrayList)
        Dim pp As partObjectClass
        For i = 0 To parts.Count - 1
            pp = parts.Item(i)
            pp.part.node5 = 0
            parts.Item(i) = pp
        Next
    End Sub

    Public Sub CollectSubcircuitParts(ByRef parts As ArrayList, ByVal path As String)
        Dim pp, j As partObjectClass
        For Each pp In parts
            If pp.part.partType = Frmmain.Subcircuitt Then

                ' The inner parts are copied into a new ArrayList, so the ByRef recursive call
                ' works on the copy rather than on partArray itself.
                Dim cc_part As New ArrayList
                For Each j In pp.multipleDevice.partArray
                    cc_part.Add(j)
                Next
                ' Recurses through subcircuits nested to any depth.
                CollectSubcircuitParts(cc_part, ResourceStrings.GetString(54062))
            End If
            If PartPlacement.IsFootprintPart(pp.part) Then
                For Each packagePad As PadClass In pp.multipleDevice.padArray.padArrayList

                Next packagePad
            End If
        Next pp
    End Sub


    Public Sub VisitParts(ByRef parts As ArrayList, ByVal path As String)
        Dim pp, subCircuitpart As partObjectClass
        For Each pp In parts

        Next pp

    End Sub

End Module
End Namespace
