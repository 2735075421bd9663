' Converts a board's placed parts into a network for simulation. Node numbers are collected and
' renumbered (AssignNodeNumbers), free terminals get termination parts, and paired vias become
' junctions. BuildCircuitElements then turns each part into an element object, keeping ports in a
' list of their own. BuildPortNodes matches port nodes to element terminals. BuildAdmittanceMatrix
' gives every terminal a matrix position, ports first, and fills the connection and element
' matrices that PartitionMatrix reduces to the port block. New node and part numbers come from
' shared counters on Frmmain, and Option Compare Text makes every string comparison here
' case-insensitive.
Option Compare Text

Imports Selrorio

Namespace PartLayout

''' <summary>
''' All members are Public, and the module holds no fields. State is shared only through Frmmain and
''' the lists passed in, apart from the Static array inside BuildAdmittanceMatrix.
''' </summary>
Module NetlistOperations

    ''' <summary>
    ''' Collects the distinct node numbers used by the parts in destinationArrayList, sorts them and
    ''' rewrites those nodes in place. The k-th smallest number becomes k+1. For pasted parts, when
    ''' msPasteFlag is set, it instead takes the k-th entry of a block that starts at or above the
    ''' highest node already in either list. Numbers 0, -1 and -2 are never collected, and
    ''' partObjectArrayList is only read to find that highest node. Returns the count of distinct
    ''' nodes minus one (-1 when there are none), or 0 after an error shown in a message box.
    ''' </summary>
    Public Function AssignNodeNumbers(ByRef partObjectArrayList As ArrayList, ByRef destinationArrayList As ArrayList,
    ByVal saveNode1Pad2Flag As Boolean, ByVal msPasteFlag As Boolean, ByVal saveNode1Pad2RenumberFlag As Boolean,
    ByVal saveNode1Pad2Multiplefactor As Boolean) As Integer

        ' Routine sorts out network node sequence and number of nodes

        Dim partNodes(5) As Integer
        Dim partObject As New partObjectClass
        Dim destinationPartObject As partObjectClass
        Dim i, j, IsParIndex, k, l, m, numberNodes, node, padIndex As Integer
        ' Holds the distinct node numbers found in the first pass. After sorting, an entry's index
        ' is the key that maps an old number to its new one in the second pass.
        Dim allNodesArrayList As New ArrayList
        Dim nodeFlag As Boolean
        Dim padObject As New PadClass
        Dim devicePartObject As partObjectClass
        Dim saveFlag As Boolean
        Dim isPassivePad2 As Boolean
        ' New numbers for pasted parts, kept parallel to allNodesArrayList: entry k replaces the
        ' k-th smallest collected node.
        Dim savedPasteNodeArrayList As New ArrayList
        ' Empty part object processed in place of any part that is not flagged as pasted while
        ' msPasteFlag is set. That part's own nodes are therefore neither collected nor changed.
        Dim pasteDestinationPartObject As New partObjectClass
        ' Clone of a non-pasted part, taken before the swap. It is what gets written back to the
        ' list for that part in the second pass.
        Dim restorePartObject As New partObjectClass
        ' nextNodeStartIndex ends the two scans below as the largest node number in either list.
        ' pasteNextNodeStartIndex is not assigned before its counting loops, so those loops count
        ' up from 0.
        Dim nextNodeStartIndex, pasteNextNodeStartIndex As Integer

        Try

            ' get highest node
            For Each partObject In partObjectArrayList
                ' Footprint parts keep their node numbers on their pads and other parts keep them
                ' in node1 to node5, so the maximum is taken from whichever holds them.
                If PartPlacement.IsFootprintPart(partObject.part) Then
                    For Each padObject In partObject.multipleDevice.padArray.padArrayList
                        ' highest node number of all pads of same device
                        nextNodeStartIndex = Math.Max(padObject.node, nextNodeStartIndex)

                    Next
                Else
                    nextNodeStartIndex = Math.Max(partObject.part.node1, nextNodeStartIndex)
                    nextNodeStartIndex = Math.Max(partObject.part.node2, nextNodeStartIndex)
                    nextNodeStartIndex = Math.Max(partObject.part.node3, nextNodeStartIndex)
                    nextNodeStartIndex = Math.Max(partObject.part.node4, nextNodeStartIndex)
                    nextNodeStartIndex = Math.Max(partObject.part.node5, nextNodeStartIndex)

                End If
            Next

            ' get highest node of pasted elements
            For Each partObject In destinationArrayList
                ' The pasted parts are scanned too, so the paste block starts above every node in
                ' both lists. For example, a highest existing node of 20 and a highest pasted node
                ' of 14 give a start value of 20.
                If PartPlacement.IsFootprintPart(partObject.part) Then
                    For Each padObject In partObject.multipleDevice.padArray.padArrayList
                        ' highest node number of all pads of same device
                        nextNodeStartIndex = Math.Max(padObject.node, nextNodeStartIndex)

                    Next
                Else
                    nextNodeStartIndex = Math.Max(partObject.part.node1, nextNodeStartIndex)
                    nextNodeStartIndex = Math.Max(partObject.part.node2, nextNodeStartIndex)
                    nextNodeStartIndex = Math.Max(partObject.part.node3, nextNodeStartIndex)
                    nextNodeStartIndex = Math.Max(partObject.part.node4, nextNodeStartIndex)
                    nextNodeStartIndex = Math.Max(partObject.part.node5, nextNodeStartIndex)

                End If

            Next

            ' First pass: gathers each distinct, connected node number of every part into
            ' allNodesArrayList.
            For i = 0 To destinationArrayList.Count - 1

                destinationPartObject = destinationArrayList(i)

                ' With msPasteFlag set, only parts flagged as pasted take part. Any other part is
                ' replaced by the empty object, so its own nodes are not collected.
                If msPasteFlag AndAlso Not destinationPartObject.part.pasteFlag Then
                    destinationPartObject = pasteDestinationPartObject
                End If

                If PartPlacement.IsFootprintPart(destinationPartObject.part) Then
                    ' partNodes is 1-based: slot j+1 holds pad j's node and slot 0 is unused.
                    ' ReDim resizes it to fit the pad count.
                    ReDim partNodes(destinationPartObject.multipleDevice.padArray.padArrayList.Count)
                    For j = 0 To destinationPartObject.multipleDevice.padArray.padArrayList.Count - 1
                        padObject = destinationPartObject.multipleDevice.padArray.padArrayList(j)
                        partNodes(j + 1) = padObject.node
                    Next
                Else
                    ReDim partNodes(5)
                    partNodes(1) = destinationPartObject.part.node1
                    partNodes(2) = destinationPartObject.part.node2
                    partNodes(3) = destinationPartObject.part.node3
                    partNodes(4) = destinationPartObject.part.node4
                    partNodes(5) = destinationPartObject.part.node5
                End If
                devicePartObject = destinationPartObject
                ' A subcircuit not saved as a device is walked child by child, with j indexing
                ' multipleDevice.partArray. A footprint part loops once per pad, and anything else
                ' runs a single iteration.
                If (devicePartObject.part.partType = Frmmain.Subcircuitt) And (devicePartObject.part.saveAsDeviceFlag = False) Then
                    numberNodes = destinationPartObject.multipleDevice.partArray.Count - 1
                ElseIf PartPlacement.IsFootprintPart(destinationPartObject.part) Then
                    numberNodes = destinationPartObject.multipleDevice.padArray.padArrayList.Count - 1
                Else
                    numberNodes = 0
                End If
                For j = 0 To numberNodes

                    If (devicePartObject.part.partType = Frmmain.Subcircuitt) And (devicePartObject.part.saveAsDeviceFlag = False) Then
                        destinationPartObject = devicePartObject.multipleDevice.partArray(j)
                    End If
                    ' With saveNode1Pad2RenumberFlag set, a footprint part whose outer part is
                    ' saved as a device is not read pad by pad. It is read through its
                    ' numberOfPorts node slots instead.
                    If saveNode1Pad2RenumberFlag Then
                        isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part) And (devicePartObject.part.saveAsDeviceFlag = False)
                    Else
                        isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part)
                    End If
                    ' Pad mode reads one pad at a time into slot 1 and checks only that slot (k =
                    ' 1, with m running over the pads). Otherwise m runs once and slots 1 to
                    ' numberOfPorts are checked.
                    If isPassivePad2 = True Then
                        k = 1
                        l = destinationPartObject.multipleDevice.padArray.padArrayList.Count - 1
                    Else
                        k = destinationPartObject.part.numberOfPorts
                        l = 0
                    End If
                    For m = 0 To l
                        If saveNode1Pad2RenumberFlag Then
                            isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part) And (devicePartObject.part.saveAsDeviceFlag = False)
                        Else
                            isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part)
                        End If
                        If isPassivePad2 = True Then
                            padObject = destinationPartObject.multipleDevice.padArray.padArrayList(m)
                            partNodes(1) = padObject.node
                        End If

                        For node = 1 To k

                            ' A node is skipped if it is already in the list or if it is 0, -1 or
                            ' -2.
                            nodeFlag = False
                            For IsParIndex = 0 To allNodesArrayList.Count - 1
                                If (allNodesArrayList(IsParIndex) = partNodes(node)) Or (partNodes(node) = 0) Or (partNodes(node) = -1) Or (partNodes(node) = -2) Then
                                    nodeFlag = True
                                End If
                            Next
                            ' The second test is needed because on an empty list the loop above
                            ' never runs. nodeFlag then stays False even for 0, -1 or -2.
                            If nodeFlag = False Then
                                If Not ((partNodes(node) = 0 Or partNodes(node) = -1 Or partNodes(node) = -2)) Then
                                    allNodesArrayList.Add(partNodes(node))
                                End If
                            End If
                        Next
                    Next
                Next
            Next
            ' Sorting makes the new numbering follow the old order. For example, collected 12, 3
            ' and 7 sort to 3, 7, 12 and become 1, 2, 3.
            allNodesArrayList.Sort()
            ' create new node in order for destinationArrayList
            If saveNode1Pad2RenumberFlag = True Then
                If saveNode1Pad2Multiplefactor = False Then
                    For IsParIndex = 0 To allNodesArrayList.Count - 1
                        savedPasteNodeArrayList.Add(nextNodeStartIndex)
                        nextNodeStartIndex = nextNodeStartIndex + 1
                    Next
                Else
                    For IsParIndex = 0 To allNodesArrayList.Count - 1
                        savedPasteNodeArrayList.Add(pasteNextNodeStartIndex)
                        pasteNextNodeStartIndex = pasteNextNodeStartIndex + 1
                    Next
                End If
            Else
                If saveNode1Pad2Multiplefactor = False Then
                    For IsParIndex = 0 To allNodesArrayList.Count - 1
                        nextNodeStartIndex = nextNodeStartIndex + 1
                        savedPasteNodeArrayList.Add(nextNodeStartIndex)
                    Next
                Else
                    For IsParIndex = 0 To allNodesArrayList.Count - 1
                        pasteNextNodeStartIndex = pasteNextNodeStartIndex + 1
                        savedPasteNodeArrayList.Add(pasteNextNodeStartIndex)
                    Next

                End If
            End If
            ' Second pass: rewrites each part's nodes from the sorted list and stores the result
            ' back into destinationArrayList at the same index.
            For i = 0 To destinationArrayList.Count - 1

                destinationPartObject = destinationArrayList(i)
                devicePartObject = destinationPartObject

                ' A non-pasted part is cloned first, then the empty object is processed in its
                ' place.
                If msPasteFlag AndAlso Not destinationPartObject.part.pasteFlag Then
                    restorePartObject = destinationPartObject.Clone
                    BoardOperations.FillPartsRecursive(restorePartObject, True)
                    destinationPartObject = pasteDestinationPartObject
                    devicePartObject = pasteDestinationPartObject
                End If

                saveFlag = False
                If (destinationPartObject.part.partType = Frmmain.Subcircuitt) And (destinationPartObject.part.saveAsDeviceFlag = True) Then
                    ' temporary change subcircuit to microstripline and restore afterwards
                    destinationPartObject.part.partType = Frmmain.Microstriplinee
                    ' saveFlag records the change so the type is set back to Subcircuitt at the
                    ' end of the j iteration, after the nodes have been written.
                    saveFlag = True

                End If

                If PartPlacement.IsFootprintPart(destinationPartObject.part) Then
                    ReDim partNodes(destinationPartObject.multipleDevice.padArray.padArrayList.Count)
                    For j = 0 To destinationPartObject.multipleDevice.padArray.padArrayList.Count - 1
                        padObject = destinationPartObject.multipleDevice.padArray.padArrayList(j)
                        partNodes(j + 1) = padObject.node
                    Next
                Else
                    ReDim partNodes(5)
                    partNodes(1) = destinationPartObject.part.node1
                    partNodes(2) = destinationPartObject.part.node2
                    partNodes(3) = destinationPartObject.part.node3
                    partNodes(4) = destinationPartObject.part.node4
                    partNodes(5) = destinationPartObject.part.node5
                End If

                ' Unlike the first pass, footprint parts run a single iteration here, because pad
                ' mode below rewrites all pads at once from partNodes.
                If (devicePartObject.part.partType = Frmmain.Subcircuitt) And (devicePartObject.part.saveAsDeviceFlag = False) Then
                    numberNodes = destinationPartObject.multipleDevice.partArray.Count - 1
                ElseIf PartPlacement.IsFootprintPart(destinationPartObject.part) Then
                    numberNodes = 0
                Else
                    numberNodes = 0
                End If
                For j = 0 To numberNodes


                    If (devicePartObject.part.partType = Frmmain.Subcircuitt) And (devicePartObject.part.saveAsDeviceFlag = False) Then
                        destinationPartObject = devicePartObject.multipleDevice.partArray(j)
                    End If
                    If saveNode1Pad2RenumberFlag Then
                        isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part) And (devicePartObject.part.saveAsDeviceFlag = False)
                    Else
                        isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part)
                    End If
                    ' Pad mode checks every pad slot, from 1 up to the pad count. Otherwise it
                    ' checks slots 1 to numberOfPorts.
                    If isPassivePad2 Then
                        m = 0
                        k = destinationPartObject.multipleDevice.padArray.padArrayList.Count
                    Else
                        k = destinationPartObject.part.numberOfPorts
                        m = 0
                    End If
                    If saveNode1Pad2RenumberFlag Then
                        isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part) And (devicePartObject.part.saveAsDeviceFlag = False)
                    Else
                        isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part)
                    End If
                    ' Each slot is compared with every collected number, and a match replaces it
                    ' with its new number. The list is sorted and distinct, so when its values are
                    ' positive the k-th entry is at least k+1. A dense replacement of k+1 can
                    ' therefore never match a later entry and be renumbered twice.
                    For node = 1 To k

                        For IsParIndex = 0 To allNodesArrayList.Count - 1
                            ' -1 is turned into 0 here. Because this sits inside the loop, it
                            ' happens only when at least one node was collected.
                            If partNodes(node) = -1 Then
                                partNodes(node) = 0
                            ElseIf (partNodes(node) = allNodesArrayList(IsParIndex)) And ((partNodes(node) <> 0) Or (partNodes(node) <> -2)) Then
                                ' Pasted parts take the paste block. Every other part, including
                                ' all parts when msPasteFlag is off, takes the dense number: index
                                ' k becomes k+1.
                                If (msPasteFlag And destinationPartObject.part.pasteFlag) Then
                                    partNodes(node) = savedPasteNodeArrayList(IsParIndex)
                                Else
                                    partNodes(node) = IsParIndex + 1
                                End If
                            End If
                        Next
                    Next
                    If saveNode1Pad2RenumberFlag Then
                        isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part) And (devicePartObject.part.saveAsDeviceFlag = False)
                    Else
                        isPassivePad2 = PartPlacement.IsFootprintPart(destinationPartObject.part)
                    End If
                    ' copy new list of nodes into array
                    If isPassivePad2 Then
                        ' Each pad takes slot padIndex+1, matching how the slots were filled from
                        ' the pads. The pad is stored back into its list after its node is set.
                        For padIndex = 0 To destinationPartObject.multipleDevice.padArray.padArrayList.Count - 1
                            padObject = destinationPartObject.multipleDevice.padArray.padArrayList(padIndex)
                            padObject.node = partNodes(padIndex + 1)

                            destinationPartObject.multipleDevice.padArray.padArrayList(padIndex) = padObject

                        Next
                    Else
                        ' Non-pad parts always get all five slots back. Slots past the checked
                        ' range keep their original values.
                        destinationPartObject.part.node1 = partNodes(1)
                        destinationPartObject.part.node2 = partNodes(2)
                        destinationPartObject.part.node3 = partNodes(3)
                        destinationPartObject.part.node4 = partNodes(4)
                        destinationPartObject.part.node5 = partNodes(5)
                    End If
                    ' Puts the renumbered child back into the subcircuit's partArray at its index.
                    If (devicePartObject.part.partType = Frmmain.Subcircuitt) And (devicePartObject.part.saveAsDeviceFlag = False) Then
                        devicePartObject.multipleDevice.partArray(j) = destinationPartObject
                    End If

                    If saveFlag Then
                        ' restore subcircuit
                        destinationPartObject.part.partType = Frmmain.Subcircuitt
                    End If

                    ' When the processed object is not flagged as pasted, the clone taken earlier
                    ' is what gets written back to the list. The part's nodes therefore stay as
                    ' they were.
                    If msPasteFlag AndAlso Not devicePartObject.part.pasteFlag Then
                        devicePartObject = restorePartObject
                    End If
                    ' replace destination list with renumbered node list
                    destinationArrayList(i) = devicePartObject
                Next

            Next
            ' With saveNode1Pad2Flag, the global counter is reset to match the dense numbering.
            ' The last loop over allNodesArrayList leaves IsParIndex equal to its count. Three
            ' nodes therefore give nodeNumber 3 and nextNodeNo 4, and the unused-number list is
            ' emptied.
            If saveNode1Pad2Flag Then
                Frmmain.nodeNumber = IsParIndex
                Frmmain.nextNodeNo = Frmmain.nodeNumber + 1
                Frmmain.unUsedNodeNo.Clear()

            End If
            ' Returns the count minus one: three distinct nodes return 2, and an empty list
            ' returns -1.
            AssignNodeNumbers = allNodesArrayList.Count - 1

        Catch ex As Exception
            ' Errors are reported to the user here, and the function then returns 0.
            Dim dialogResult As DialogResult = MessageBox.Show(ex.Message, ResourceStrings.GetString(54988))
            AssignNodeNumbers = 0
        End Try

    End Function

    ''' <summary>
    ''' Copies the saved node numbers back into the live ones. Lumped, microstrip line and device
    ''' parts get node1 and node2; coupled microstrip gets node1 to node4; other types are left
    ''' alone. It undoes SaveNodes, which must have run earlier for the saved fields to be filled.
    ''' Items are read as partClass, not partObjectClass, and an item that cannot be read that way
    ''' ends the loop through the message box.
    ''' </summary>
    Public Sub RestoreSavedNodes(ByRef destinationArrayList As ArrayList)
        Dim destinationPart As partClass
        Dim I1 As Integer
        Try
            For I1 = 0 To destinationArrayList.Count - 1
                destinationPart = destinationArrayList(I1)
                Dim t As String = destinationPart.partType
                If (t = Frmmain.Lumpedd) OrElse (t = Frmmain.Microstriplinee) OrElse (t = Frmmain.Devicee) Then
                    destinationPart.node1 = destinationPart.saveNode1
                    destinationPart.node2 = destinationPart.saveNode2
                Else
                    If t = Frmmain.Microstripcoupledd Then
                        destinationPart.node1 = destinationPart.saveNode1
                        destinationPart.node2 = destinationPart.saveNode2
                        destinationPart.node3 = destinationPart.saveNode3
                        destinationPart.node4 = destinationPart.saveNode4
                    End If
                End If
                destinationArrayList(I1) = destinationPart
            Next
        Catch ex As Exception
            Dim dialogResult As DialogResult = MessageBox.Show(ex.Message, ResourceStrings.GetString(55025))

        End Try
    End Sub
    ''' <summary>
    ''' Copies the live node numbers into the save fields for the same types RestoreSavedNodes
    ''' handles. That is two nodes for lumped, microstrip line and device parts, and four for
    ''' coupled microstrip, so RestoreSavedNodes can put them back later. Items must be partClass; a
    ''' failure shows a message and stops the loop.
    ''' </summary>
    Public Sub SaveNodes(ByRef destinationArrayList As ArrayList)
        Dim destinationPart As partClass
        Dim I1 As Integer
        Try
            For I1 = 0 To destinationArrayList.Count - 1
                destinationPart = destinationArrayList(I1)
                Dim t As String = destinationPart.partType
                If (t = Frmmain.Lumpedd) OrElse (t = Frmmain.Microstriplinee) OrElse (t = Frmmain.Devicee) Then
                    destinationPart.saveNode1 = destinationPart.node1
                    destinationPart.saveNode2 = destinationPart.node2
                Else
                    If t = Frmmain.Microstripcoupledd Then
                        destinationPart.saveNode1 = destinationPart.node1
                        destinationPart.saveNode2 = destinationPart.node2
                        destinationPart.saveNode3 = destinationPart.node3
                        destinationPart.saveNode4 = destinationPart.node4
                    End If
                End If
                destinationArrayList(I1) = destinationPart
            Next
        Catch ex As Exception
            Dim dialogResult As DialogResult = MessageBox.Show(ex.Message, ResourceStrings.GetString(55048))
        End Try
    End Sub

    ''' <summary>
    ''' Counts how many of node1 to node5 are non-zero, so negative values such as -1 count as
    ''' connected. For example, nodes 4, 0, 7, 0, 9 give 3. ExpandJunctions stores this count as
    ''' junctionConnections.
    ''' </summary>
    Public Function CountConnectedNodes(ByVal virtualObject As partObjectClass) As Integer
        With virtualObject
            CountConnectedNodes = 0
            If .part.node1 <> 0 Then CountConnectedNodes += 1
            If .part.node2 <> 0 Then CountConnectedNodes += 1
            If .part.node3 <> 0 Then CountConnectedNodes += 1
            If .part.node4 <> 0 Then CountConnectedNodes += 1
            If .part.node5 <> 0 Then CountConnectedNodes += 1
        End With

    End Function
    ''' <summary>
    ''' Returns a new list in which every non-via part passes through unchanged. Each pair of vias
    ''' sharing a partNumber, the second later in the list, becomes two five-port junctions plus a
    ''' two-port via joining their fifth nodes. The vias themselves are not copied, and a via with
    ''' no later partner adds nothing. For example, [A, V1, V2] with both vias numbered 3 becomes
    ''' [A, J1, J2, V]. Three vias with one number give three pairs.
    ''' </summary>
    Public Function ExpandJunctions(ByVal partObjectArrayList As ArrayList) As ArrayList
        Dim i1, i2 As Integer
        Dim dataObject, dataObjectVia As partObjectClass
        Dim newArrayList As New ArrayList 'output array


        For i1 = 0 To partObjectArrayList.Count - 1
            dataObjectVia = partObjectArrayList(i1)
            If dataObjectVia.part.partType = Frmmain.Viass Then
                For i2 = i1 + 1 To partObjectArrayList.Count - 1
                    dataObject = partObjectArrayList(i2)
                    If (dataObject.part.partType = Frmmain.Viass) And (dataObjectVia.part.partNumber = dataObject.part.partNumber) Then

                        Dim highestNode As Object
                        ' Both junctions are cloned from the first via, so they share its other
                        ' fields. The second junction takes only node1 to node4 from the partner.
                        Dim dataObjectViaCopy As partObjectClass = dataObjectVia.Clone
                        Dim dataObjectCopy As partObjectClass
                        BoardOperations.FillPartsRecursive(dataObjectViaCopy, True)
                        dataObjectCopy = dataObjectVia.Clone
                        BoardOperations.FillPartsRecursive(dataObjectCopy, True)

                        ' The node number left in Frmmain.nodeNumber after allocation becomes the
                        ' first junction's fifth terminal, where the joining via attaches.
                        PartPlacement.AllocateNodeNumber()

                        dataObjectViaCopy.part.node1 = dataObjectVia.part.node1
                        dataObjectViaCopy.part.node2 = dataObjectVia.part.node2
                        dataObjectViaCopy.part.node3 = dataObjectVia.part.node3
                        dataObjectViaCopy.part.node4 = dataObjectVia.part.node4
                        dataObjectViaCopy.part.node5 = Frmmain.nodeNumber
                        dataObjectViaCopy.part.partType = Frmmain.Junctionn

                        dataObjectViaCopy.part.numberOfPorts = 5
                        ' The count covers the via's connected nodes plus the new fifth one. For
                        ' example, node1 and node3 set give 3, the value BuildCircuitElements
                        ' turns into a tee junction.
                        dataObjectViaCopy.part.junctionConnections = CountConnectedNodes(dataObjectViaCopy)
                        dataObjectViaCopy.part.cornerFlag = True
                        newArrayList.Add(dataObjectViaCopy)

                        ' The first junction's fifth node is kept before the next allocation
                        ' changes Frmmain.nodeNumber, so the via below can join both junctions.
                        highestNode = Frmmain.nodeNumber
                        PartPlacement.AllocateNodeNumber()
                        dataObjectCopy.part.node1 = dataObject.part.node1
                        dataObjectCopy.part.node2 = dataObject.part.node2
                        dataObjectCopy.part.node3 = dataObject.part.node3
                        dataObjectCopy.part.node4 = dataObject.part.node4
                        dataObjectCopy.part.node5 = Frmmain.nodeNumber
                        dataObjectCopy.part.numberOfPorts = 5
                        dataObjectCopy.part.junctionConnections = CountConnectedNodes(dataObjectCopy)
                        dataObjectCopy.part.cornerFlag = True
                        dataObjectCopy.part.partType = Frmmain.Junctionn
                        newArrayList.Add(dataObjectCopy)

                        ' A third clone becomes the joining via: node1 is the first junction's
                        ' fifth node, node2 is the second junction's, and it has two ports.
                        dataObjectViaCopy = dataObjectVia.Clone
                        BoardOperations.FillPartsRecursive(dataObjectViaCopy, True)
                        dataObjectViaCopy.part.node1 = highestNode
                        dataObjectViaCopy.part.node2 = Frmmain.nodeNumber
                        dataObjectViaCopy.part.partType = Frmmain.Viass
                        dataObjectViaCopy.part.numberOfPorts = 2
                        newArrayList.Add(dataObjectViaCopy)

                    End If
                Next
            Else
                newArrayList.Add(dataObjectVia)
            End If
        Next

        ExpandJunctions = newArrayList
    End Function
    ''' <summary>
    ''' Gives every unconnected terminal (node 0) a new node and appends a termination there.
    ''' Devices, microstrip lines, vias, wires and diagonal or coupled microstrip get an open part.
    ''' A lumped part gets a 1.0E+20 lumped part leading to a closed termination. Appended parts are
    ''' not revisited, because a For loop's end value is fixed when the loop starts. Node numbers
    ''' come from AllocateNodeNumber and part numbers from GetNextPartNumber, both through Frmmain.
    ''' An error ends the pass with a message box.
    ''' </summary>
    Public Sub AssignFloatingNodes(ByRef partObjectArrayList As ArrayList, ByRef sparsArrayList As ArrayList)

        Dim dataObject As partObjectClass
        Dim nodeAnalysis As Frmmain.nodeAnalysis
        Dim i, m As Integer

        Try

            For i = 0 To partObjectArrayList.Count - 1

                dataObject = partObjectArrayList(i)
                ' Resetting the record clears values left from the previous part. Each open part
                ' then reuses it with only partNumber and node1 changed.
                nodeAnalysis = Nothing
                nodeAnalysis.partType = Frmmain.Openn
                ' add terminations for lumped and microstripline parts
                ' add open circuit pad for each pad

                Select Case dataObject.part.partType
                    ' Footprint devices are handled pad by pad. A pad with node 0 that belongs to
                    ' a device (deviceNumber above -1) gets a new node and an open part.
                    Case Frmmain.Devicee
                        If dataObject.part.footPrintFlag = True Then
                            ' Both arrays take indices 0 to 4 and are indexed by pad position m,
                            ' so at most five pads can receive new nodes here.
                            Dim newNodeArray(4) As Integer
                            Dim newSparsNodeArray(4) As Integer
                            Dim pad1 As PadClass

                            newNodeArray(1) = dataObject.part.node1
                            newNodeArray(2) = dataObject.part.node2
                            newNodeArray(3) = dataObject.part.node3
                            newNodeArray(4) = dataObject.part.node4
                            ' adds open circuit to all unconnected terminals
                            For m = 0 To dataObject.multipleDevice.padArray.padArrayList.Count - 1
                                pad1 = dataObject.multipleDevice.padArray.padArrayList(m)
                                If (pad1.node = 0) And (pad1.deviceNumber > -1) Then
                                    PartPlacement.AllocateNodeNumber()
                                    newNodeArray(m) = Frmmain.nodeNumber

                                    nodeAnalysis.partNumber = GetNextPartNumber(nodeAnalysis.partNumber)
                                    newSparsNodeArray(m) = Frmmain.nodeNumber
                                    AddNodeAnalysisPart(partObjectArrayList, nodeAnalysis)
                                    pad1.node = Frmmain.nodeNumber
                                    dataObject.multipleDevice.padArray.padArrayList(m) = pad1
                                End If
                            Next
                            ' Slots 1 to 4 go back to node1 to node4. A slot whose pad got no new
                            ' node keeps the part's earlier value.
                            dataObject.part.node1 = newNodeArray(1)
                            dataObject.part.node2 = newNodeArray(2)
                            dataObject.part.node3 = newNodeArray(3)
                            dataObject.part.node4 = newNodeArray(4)
                            nodeAnalysis.node1 = newSparsNodeArray(1)
                            nodeAnalysis.node2 = newSparsNodeArray(2)
                            nodeAnalysis.node3 = newSparsNodeArray(3)
                            nodeAnalysis.node4 = newSparsNodeArray(4)

                        Else
                            ' For non-footprint devices, only node1 and node2 are checked.
                            If dataObject.part.node1 = 0 Then
                                PartPlacement.AllocateNodeNumber()
                                dataObject.part.node1 = Frmmain.nodeNumber

                                nodeAnalysis.partNumber = GetNextPartNumber(nodeAnalysis.partNumber)
                                nodeAnalysis.node1 = Frmmain.nodeNumber
                                AddNodeAnalysisPart(partObjectArrayList, nodeAnalysis)
                            End If

                            If dataObject.part.node2 = 0 Then
                                PartPlacement.AllocateNodeNumber()
                                dataObject.part.node2 = Frmmain.nodeNumber

                                nodeAnalysis.partNumber = GetNextPartNumber(nodeAnalysis.partNumber)
                                nodeAnalysis.node1 = Frmmain.nodeNumber
                                AddNodeAnalysisPart(partObjectArrayList, nodeAnalysis)
                            End If
                        End If

                    ' A free lumped terminal is tied through an added lumped part to a closed
                    ' termination on a second new node. For example, a free node1 gets node N, the
                    ' added part spans N to the next allocated node M, and the closed part sits on
                    ' M.
                    Case Frmmain.Lumpedd
                        If dataObject.part.node1 = 0 Then
                            PartPlacement.AllocateNodeNumber()
                            dataObject.part.node1 = Frmmain.nodeNumber

                            ' BuildCircuitElements later turns the added part into a LumpedRCL
                            ' like any lumped part, using the Value, prefix and RCL set here. Its
                            ' geometry comes from the original part.
                            Dim dataObject3 As New partObjectClass
                            dataObject3.part.node2 = Frmmain.nodeNumber
                            dataObject3.part.Value = 1.0E+20
                            dataObject3.part.prefix = 1.0#
                            dataObject3.part.RCL = ResourceStrings.GetString(14629)
                            dataObject3.part.partTypeNumber = Frmmain.pNumber
                            dataObject3.part.Zo = Frmmain.CharacteristicImpedance
                            dataObject3.part.width = dataObject.part.width
                            dataObject3.part.length = dataObject.part.length
                            dataObject3.part.partType = Frmmain.Lumpedd
                            dataObject3.part.theta = dataObject.part.theta
                            dataObject3.part.Ereff = dataObject.part.Ereff
                            dataObject3.part.numberOfPorts = 2

                            PartPlacement.AllocateNodeNumber()
                            dataObject3.part.node1 = Frmmain.nodeNumber

                            Dim partObject4 As New partObjectClass

                            ' add closed circuit termination
                            partObject4.part.node1 = Frmmain.nodeNumber
                            partObject4.part.partType = Frmmain.Closedd
                            partObject4.part.numberOfPorts = 1
                            ' These parts are appended after the loop's end value was fixed, so
                            ' this pass does not revisit them.
                            partObjectArrayList.Add(dataObject3)
                            partObjectArrayList.Add(partObject4)

                            partObjectArrayList(i) = dataObject
                        End If

                        ' node2 is handled the same way with the roles mirrored. The added part's
                        ' node1 is the new node2, and its node2 leads to the closed termination.
                        If dataObject.part.node2 = 0 Then
                            PartPlacement.AllocateNodeNumber()
                            dataObject.part.node2 = Frmmain.nodeNumber
                            Dim partObject1 As New partObjectClass
                            partObject1.part.node1 = Frmmain.nodeNumber
                            partObject1.part.Value = 1.0E+20
                            partObject1.part.prefix = 1.0#
                            partObject1.part.RCL = ResourceStrings.GetString(14629)
                            partObject1.part.partTypeNumber = Frmmain.pNumber
                            partObject1.part.Zo = Frmmain.CharacteristicImpedance
                            partObject1.part.width = dataObject.part.width
                            partObject1.part.length = dataObject.part.length
                            partObject1.part.partType = Frmmain.Lumpedd
                            partObject1.part.theta = dataObject.part.theta
                            partObject1.part.Ereff = dataObject.part.Ereff
                            partObject1.part.numberOfPorts = 2

                            PartPlacement.AllocateNodeNumber()
                            partObject1.part.node2 = Frmmain.nodeNumber

                            Dim partObject2 As New partObjectClass

                            ' add closed circuit termination
                            partObject2.part.node1 = Frmmain.nodeNumber
                            partObject2.part.partType = Frmmain.Closedd
                            partObject2.part.numberOfPorts = 1
                            partObjectArrayList.Add(partObject1)
                            partObjectArrayList.Add(partObject2)

                            partObjectArrayList(i) = dataObject
                        End If

                    ' Line-like parts get an open part on each free end, node1 and node2.
                    Case Frmmain.Microstriplinee, Frmmain.Viass, Frmmain.Wiree, Frmmain.DiagonalMicrostriplinee
                        If dataObject.part.node1 = 0 Then
                            PartPlacement.AllocateNodeNumber()
                            dataObject.part.node1 = Frmmain.nodeNumber

                            nodeAnalysis.partNumber = GetNextPartNumber(nodeAnalysis.partNumber)
                            nodeAnalysis.node1 = Frmmain.nodeNumber
                            AddNodeAnalysisPart(partObjectArrayList, nodeAnalysis)
                        End If

                        If dataObject.part.node2 = 0 Then
                            PartPlacement.AllocateNodeNumber()
                            dataObject.part.node2 = Frmmain.nodeNumber

                            nodeAnalysis.partNumber = GetNextPartNumber(nodeAnalysis.partNumber)
                            nodeAnalysis.node1 = Frmmain.nodeNumber
                            AddNodeAnalysisPart(partObjectArrayList, nodeAnalysis)
                        End If
                    ' Coupled microstrip has four terminals, and each is checked on its own.
                    Case Frmmain.Microstripcoupledd
                        If dataObject.part.node1 = 0 Then
                            PartPlacement.AllocateNodeNumber()
                            dataObject.part.node1 = Frmmain.nodeNumber

                            nodeAnalysis.partNumber = GetNextPartNumber(nodeAnalysis.partNumber)
                            nodeAnalysis.node1 = Frmmain.nodeNumber
                            AddNodeAnalysisPart(partObjectArrayList, nodeAnalysis)
                        End If

                        If dataObject.part.node2 = 0 Then
                            PartPlacement.AllocateNodeNumber()
                            dataObject.part.node2 = Frmmain.nodeNumber

                            nodeAnalysis.partNumber = GetNextPartNumber(nodeAnalysis.partNumber)
                            nodeAnalysis.node1 = Frmmain.nodeNumber
                            AddNodeAnalysisPart(partObjectArrayList, nodeAnalysis)
                        End If

                        If dataObject.part.node3 = 0 Then
                            PartPlacement.AllocateNodeNumber()
                            dataObject.part.node3 = Frmmain.nodeNumber

                            nodeAnalysis.partNumber = GetNextPartNumber(nodeAnalysis.partNumber)
                            nodeAnalysis.node1 = Frmmain.nodeNumber
                            AddNodeAnalysisPart(partObjectArrayList, nodeAnalysis)
                        End If

                        If dataObject.part.node4 = 0 Then
                            PartPlacement.AllocateNodeNumber()
                            dataObject.part.node4 = Frmmain.nodeNumber

                            nodeAnalysis.partNumber = GetNextPartNumber(nodeAnalysis.partNumber)
                            nodeAnalysis.node1 = Frmmain.nodeNumber
                            AddNodeAnalysisPart(partObjectArrayList, nodeAnalysis)
                        End If


                End Select
                ' Writing dataObject back keeps the list holding the updated part for every type,
                ' including types the Select ignores.
                partObjectArrayList(i) = dataObject
            Next

        Catch ex As Exception
            Dim dialogResult As DialogResult = MessageBox.Show(ex.Message, ResourceStrings.GetString(55067))

        End Try

    End Sub
    ''' <summary>
    ''' Appends a new part that carries only node1, partNumber and partType from the record. Its
    ''' other fields keep the defaults of a new partObjectClass. In this module the record passed in
    ''' always has partType Openn.
    ''' </summary>
    Public Sub AddNodeAnalysisPart(ByRef partObjectArrayList As ArrayList, ByRef nodeAnalysis As Frmmain.nodeAnalysis)
        Dim dataObjectCopy As New partObjectClass
        dataObjectCopy.part.node1 = nodeAnalysis.node1
        dataObjectCopy.part.partNumber = nodeAnalysis.partNumber
        dataObjectCopy.part.partType = nodeAnalysis.partType
        partObjectArrayList.Add(dataObjectCopy)

    End Sub

    ''' <summary>
    ''' Returns the value left in Frmmain.partNumber after Frmmain.FindNextNumber runs. The argument
    ''' is overwritten and plays no part in the result.
    ''' </summary>
    Public Function GetNextPartNumber(ByVal partNumber1 As Integer) As Integer


        Frmmain.FindNextNumber()
        partNumber1 = Frmmain.partNumber
        Return partNumber1
    End Function

    ''' <summary>
    ''' Counts the parts in the list whose type equals Frmmain.Portt, without descending into
    ''' subcircuits. Returns 0 after an error and its message box.
    ''' </summary>
    Public Function CountPorts(ByRef partObjectArrayList As ArrayList) As Integer

        Try
            'counts number of port in source file
            CountPorts = 0
            For Each dataObject As partObjectClass In partObjectArrayList
                Dim t As String = dataObject.part.partType
                If (t = Frmmain.Portt) Then
                    CountPorts += 1
                End If
            Next

        Catch ex As Exception
            Dim dialogResult As DialogResult = MessageBox.Show(ex.Message, ResourceStrings.GetString(55098))
            CountPorts = 0

        End Try

    End Function

    ''' <summary>
    ''' Sets junctionConnections on every junction to its joint count from
    ''' LayoutBoxMain.ReturnNoOfJoints, plus one when node5 is connected (neither 0 nor -1).
    ''' Junctions with fewer than two or more than four connections produce an error message, and
    ''' those above four are also marked selected. Each problem replaces the message, so only the
    ''' last one is returned. An empty string means all junctions passed.
    ''' </summary>
    Public Function CheckJunctions(ByRef partObjectArrayList As ArrayList) As String


        Dim dataObject As partObjectClass
        Try
            Dim noOfPorts As Integer
            Dim i As Integer
            Dim errorMsg As String = ""
            For i = 0 To partObjectArrayList.Count - 1
                dataObject = partObjectArrayList(i)
                noOfPorts = 0
                Select Case dataObject.part.partType
                    Case Frmmain.Junctionn
                        noOfPorts = Frmmain.LayoutBoxMain.ReturnNoOfJoints(dataObject.part)
                        ' A junction made by ExpandJunctions has its via on node5, so that node
                        ' counts as one more connection.
                        If (dataObject.part.node5 <> 0) And (dataObject.part.node5 <> -1) Then noOfPorts += 1
                        dataObject.part.junctionConnections = noOfPorts

                        ' For example, three joints plus a connected node5 give 4, which passes.
                        ' Five or more fail, and so do 0 or 1.
                        Select Case noOfPorts
                            Case 0, 1
                                errorMsg = (ResourceStrings.GetString(55139) & CStr(dataObject.part.partNumber) & ResourceStrings.GetString(55164))
                                partObjectArrayList(i) = dataObject
                            Case 2, 3, 4
                            Case Else
                                errorMsg = (ResourceStrings.GetString(55139) & CStr(dataObject.part.partNumber) & ResourceStrings.GetString(55211))
                                dataObject.part.selectedpart = True
                        End Select
                End Select
                partObjectArrayList(i) = dataObject
            Next
            CheckJunctions = errorMsg

        Catch ex As Exception
            MessageBox.Show(ex.Message, ResourceStrings.GetString(55246))
            CheckJunctions = 0

        End Try

    End Function

    ''' <summary>
    ''' Sets gamma(i,1,1) to the real value +1 for open parts and -1 for closed parts, for every i
    ''' from 0 to noOfParts inclusive. Other types keep whatever gamma already holds. Both
    ''' partTypeName and the first dimension of gamma must therefore reach index noOfParts.
    ''' </summary>
    Public Sub InitializeReflections(ByRef gamma As ComplexNumbersModule.ComplexNumber(,,), ByRef partNumber As Integer(),
    ByRef partTypeName As String(), ByRef ABCDFirstParameterflag As Boolean(), ByVal noOfParts As Integer)

        Dim i As Integer

        For i = 0 To noOfParts
            Select Case partTypeName(i)
                Case Frmmain.Openn
                    gamma(i, 1, 1).re = 1.0#
                    gamma(i, 1, 1).im = 0.0#
                Case Frmmain.Closedd
                    gamma(i, 1, 1).re = -1.0#
                    gamma(i, 1, 1).im = 0.0#
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Appends one DeviceClass element per device of the part to partObjectArrayList, which
    ''' BuildCircuitElements passes as its destination list. Each element gets the part's type
    ''' number, part number, port count and node numbers. Footprint parts map pads to node slots by
    ''' port name. Other parts take node1 onward, either directly when saved as a device or ordered
    ''' by rotation.
    ''' </summary>
    Public Sub FillDeviceNodes(ByRef partObject As partObjectClass, ByRef partObjectArrayList As ArrayList)

        For i As Integer = 0 To partObject.multipleDevice.deviceArray.Count - 1
            Dim deviceObject As DeviceClass = partObject.multipleDevice.deviceArray(i)
            deviceObject.partTypeNumber = partObject.part.partTypeNumber
            deviceObject.partNumber = partObject.part.partNumber
            ' A port count outside 1 to 4 leaves noOfPorts as the device already had it.
            Select Case partObject.part.numberOfPorts
                Case 1
                    deviceObject.noOfPorts = DeviceClass.NumberOfPorts.OnePort
                Case 2
                    deviceObject.noOfPorts = DeviceClass.NumberOfPorts.TwoPort
                Case 3
                    deviceObject.noOfPorts = DeviceClass.NumberOfPorts.ThreePort
                Case 4
                    deviceObject.noOfPorts = DeviceClass.NumberOfPorts.FourPort
            End Select
            Dim padObject As PadClass
            If partObject.part.footPrintFlag = True Then
                For Each padObject In partObject.multipleDevice.padArray.padArrayList
                    ' Only pads whose deviceNumber matches this device are used. Port names are
                    ' lower-cased and trimmed of spaces, and with Option Compare Text the resource
                    ' names match regardless of case.
                    If padObject.deviceNumber = deviceObject.deviceNumber Then
                        Dim port As String = padObject.portName.ToLower
                        port = port.Trim(" "c)
                        ' Each port count accepts its own resource names for each slot. A pad
                        ' whose name matches none leaves that slot unset, while noOfNodes is still
                        ' set to the port count.
                        Select Case deviceObject.noOfPorts
                            Case DeviceClass.NumberOfPorts.OnePort
                                Select Case port
                                    Case ResourceStrings.GetString(16308), ResourceStrings.GetString(32833)
                                        deviceObject.nodes(1) = padObject.node
                                End Select
                                deviceObject.noOfNodes = 1
                            Case DeviceClass.NumberOfPorts.TwoPort
                                Select Case port
                                    Case ResourceStrings.GetString(16308), ResourceStrings.GetString(32833)
                                        deviceObject.nodes(1) = padObject.node
                                    Case ResourceStrings.GetString(16313), ResourceStrings.GetString(32838)
                                        deviceObject.nodes(2) = padObject.node

                                End Select
                                deviceObject.noOfNodes = 2
                            Case DeviceClass.NumberOfPorts.ThreePort
                                Select Case port
                                    Case ResourceStrings.GetString(16290), ResourceStrings.GetString(16293), ResourceStrings.GetString(32833)
                                        deviceObject.nodes(1) = padObject.node
                                    Case ResourceStrings.GetString(16302), ResourceStrings.GetString(16305), ResourceStrings.GetString(32838)
                                        deviceObject.nodes(2) = padObject.node
                                    Case ResourceStrings.GetString(16296), ResourceStrings.GetString(16299), ResourceStrings.GetString(32843)
                                        deviceObject.nodes(3) = padObject.node
                                End Select
                                deviceObject.noOfNodes = 3
                            Case DeviceClass.NumberOfPorts.FourPort
                                Select Case port
                                    Case ResourceStrings.GetString(32833)
                                        deviceObject.nodes(1) = padObject.node
                                    Case ResourceStrings.GetString(32838)
                                        deviceObject.nodes(2) = padObject.node
                                    Case ResourceStrings.GetString(32843)
                                        deviceObject.nodes(3) = padObject.node
                                    Case ResourceStrings.GetString(32848)
                                        deviceObject.nodes(4) = padObject.node
                                End Select

                                deviceObject.noOfNodes = 4

                        End Select

                    End If
                Next
            Else
                If partObject.part.saveAsDeviceFlag Then
                    Select Case partObject.part.numberOfPorts
                        Case 1
                            deviceObject.nodes(1) = partObject.part.node1
                        Case 2
                            deviceObject.nodes(1) = partObject.part.node1
                            deviceObject.nodes(2) = partObject.part.node2
                        Case 3
                            deviceObject.nodes(1) = partObject.part.node1
                            deviceObject.nodes(2) = partObject.part.node2
                            deviceObject.nodes(3) = partObject.part.node3
                        Case 4
                            deviceObject.nodes(1) = partObject.part.node1
                            deviceObject.nodes(2) = partObject.part.node2
                            deviceObject.nodes(3) = partObject.part.node3
                            deviceObject.nodes(4) = partObject.part.node4
                    End Select
                Else
                    ' Without a saved device, only node1 and node2 are used, and rotation decides
                    ' their order. Rotations 1 and 7 swap them, 3 and 5 keep them, and any other
                    ' rotation leaves the device's nodes unset.
                    Select Case partObject.part.rotation
                        Case 1
                            deviceObject.nodes(1) = partObject.part.node2
                            deviceObject.nodes(2) = partObject.part.node1
                        Case 3
                            deviceObject.nodes(1) = partObject.part.node1
                            deviceObject.nodes(2) = partObject.part.node2
                        Case 5
                            deviceObject.nodes(1) = partObject.part.node1
                            deviceObject.nodes(2) = partObject.part.node2
                        Case 7
                            deviceObject.nodes(1) = partObject.part.node2
                            deviceObject.nodes(2) = partObject.part.node1
                    End Select

                End If
            End If

            partObjectArrayList.Add(deviceObject)
        Next

    End Sub

    ''' <summary>
    ''' Turns each part into a simulation element appended to destinationArrayList, with board
    ''' values such as permittivity and thickness read from Frmmain. Port parts go to
    ''' portObjectArrayList instead. Subcircuits not saved as devices recurse into their child parts
    ''' with the same lists and errorFlag, so a message set at any depth reaches the caller. Types
    ''' without a case, and junctions with a connection count other than 2, 3 or 4, add nothing. An
    ''' exception shows a message and leaves the elements built so far in the lists.
    ''' </summary>
    Public Sub BuildCircuitElements(ByRef partObjectArrayList As ArrayList, ByRef portObjectArrayList As ArrayList, ByRef destinationArrayList As ArrayList, ByRef errorFlag As String)

        Dim dataObject As partObjectClass
        Dim partObject3 As New partObjectClass
        Dim I1, I2 As Integer

        Try
            For Each dataObject In partObjectArrayList

                Select Case dataObject.part.partType
                    Case Frmmain.Microstriplinee
                        Dim microstripObject As New Microstrip
                        With microstripObject
                            .width = dataObject.part.width
                            .length = dataObject.part.length
                            .theta = dataObject.part.theta
                            .partNumber = dataObject.part.partNumber
                            .partTypeNumber = dataObject.part.partTypeNumber
                            .Zl = dataObject.part.Value
                            .Zo = Frmmain.CharacteristicImpedance
                            .Er = Frmmain.Permittivity
                            ' Board and copper thickness are divided by 1000 before use; for
                            ' example, 1600 becomes 1.6.
                            .d = Frmmain.boardThickness / 1000.0!
                            .t = Frmmain.copperThickness / 1000.0!
                            .lossTangent = Frmmain.lossTangent
                            .designFrequency = dataObject.part.designFrequency
                            .Ereff = dataObject.part.Ereff
                            .nodes(1) = dataObject.part.node1
                            .nodes(2) = dataObject.part.node2
                        End With
                        destinationArrayList.Add(microstripObject)

                    Case Frmmain.Microstripcoupledd

                        Dim microstripCoupledObject As New MicrostripCoupled
                        With microstripCoupledObject
                            .width = dataObject.part.width
                            .length = dataObject.part.length
                            .separation = dataObject.part.separation
                            .partNumber = dataObject.part.partNumber
                            .partTypeNumber = dataObject.part.partTypeNumber
                            .LoadImpedance = dataObject.part.Value
                            .CharacteristicImpedance = Frmmain.CharacteristicImpedance
                            .RelativePermittivity = Frmmain.Permittivity
                            .SubstrateHeight = Frmmain.boardThickness / 1000.0!
                            .Thickness = Frmmain.copperThickness / 1000.0!
                            .designFrequency = dataObject.part.designFrequency
                            .theta = dataObject.part.theta
                            .Ereff = dataObject.part.Ereff
                            .EreffEven = dataObject.part.EreffEven
                            .EreffOdd = dataObject.part.EreffOdd
                            .EvenImpedance = dataObject.part.zoe
                            .OddImpedance = dataObject.part.zoo
                            ' Coupled-line nodes go in reverse order: element node 1 is part
                            ' node4, and element node 4 is part node1.
                            .nodes(1) = dataObject.part.node4
                            .nodes(2) = dataObject.part.node3
                            .nodes(3) = dataObject.part.node2
                            .nodes(4) = dataObject.part.node1
                        End With

                        destinationArrayList.Add(microstripCoupledObject)
                    Case Frmmain.Subcircuitt
                        If (dataObject.part.saveAsDeviceFlag = False) Then

                            ' second-level hierarchy
                            BuildCircuitElements(dataObject.multipleDevice.partArray, portObjectArrayList, destinationArrayList, errorFlag)
                        Else
                            FillDeviceNodes(dataObject, destinationArrayList)
                        End If

                    Case Frmmain.IdealTransformerr

                        ' The constructor is passed errorFlag, and the element is built only when
                        ' errorFlag is empty afterwards. errorFlag is shared across the whole run,
                        ' recursion included, so any earlier message also stops later transformers
                        ' and mutual inductors from being added.
                        Dim idealTransformerObject As New IdealTransformerClass(dataObject.multipleDevice.deviceNumber, errorFlag)
                        If errorFlag = "" Then
                            idealTransformerObject.partTypeNumber = dataObject.part.partTypeNumber
                            idealTransformerObject.partNumber = dataObject.part.partNumber
                            Dim padObject As PadClass
                            For Each padObject In dataObject.multipleDevice.padArray.padArrayList
                                Dim port As String = padObject.portName.ToLower
                                port = port.Trim(" "c)
                                ' A non-zero pad value is stored through the element's default
                                ' indexed property at winding deviceNumber+1.
                                If padObject.value <> 0 Then
                                    idealTransformerObject(padObject.deviceNumber + 1) = padObject.value
                                End If
                                ' With four nodes, the first winding's two named ports go to nodes
                                ' 1 and 4 and the second winding's go to 2 and 3. With six nodes,
                                ' winding 0 uses 2 and 3 and winding 1 uses 1 and 6. A port name
                                ' matching neither expected name sets errorFlag with the winding
                                ' number, counted from 1.
                                Select Case idealTransformerObject.noOfNodes
                                    Case 4
                                        Select Case padObject.deviceNumber
                                            Case 0
                                                If port = ResourceStrings.GetString(32833) Then
                                                    idealTransformerObject.nodes(1) = padObject.node
                                                ElseIf port = ResourceStrings.GetString(32838) Then
                                                    idealTransformerObject.nodes(4) = padObject.node
                                                Else
                                                    errorFlag = (ResourceStrings.GetString(55277) & CStr(padObject.deviceNumber + 1))
                                                End If
                                            Case 1
                                                If port = ResourceStrings.GetString(32833) Then
                                                    idealTransformerObject.nodes(2) = padObject.node
                                                ElseIf port = ResourceStrings.GetString(32838) Then
                                                    idealTransformerObject.nodes(3) = padObject.node
                                                Else
                                                    errorFlag = (ResourceStrings.GetString(55277) & CStr(padObject.deviceNumber + 1))
                                                End If
                                        End Select
                                    Case 6
                                        Select Case padObject.deviceNumber
                                            Case 0
                                                If port = ResourceStrings.GetString(32833) Then
                                                    idealTransformerObject.nodes(2) = padObject.node
                                                ElseIf port = ResourceStrings.GetString(32838) Then
                                                    idealTransformerObject.nodes(3) = padObject.node
                                                Else
                                                    errorFlag = (ResourceStrings.GetString(55277) & CStr(padObject.deviceNumber + 1))
                                                End If
                                            Case 1
                                                If port = ResourceStrings.GetString(32833) Then
                                                    idealTransformerObject.nodes(1) = padObject.node

                                                ElseIf port = ResourceStrings.GetString(32838) Then
                                                    idealTransformerObject.nodes(6) = padObject.node

                                                Else
                                                    errorFlag = (ResourceStrings.GetString(55277) & CStr(padObject.deviceNumber + 1))
                                                End If
                                        End Select
                                End Select

                            Next padObject
                            destinationArrayList.Add(idealTransformerObject)
                        End If

                    Case Frmmain.MutualInductorss

                        Dim mutualInductorObject As New MutualInductorClass(dataObject.multipleDevice.deviceNumber, errorFlag)
                        If errorFlag = "" Then
                            mutualInductorObject.partTypeNumber = dataObject.part.partTypeNumber
                            mutualInductorObject.partNumber = dataObject.part.partNumber
                            mutualInductorObject.prefix = dataObject.part.prefix
                            mutualInductorObject.prefixLetter = dataObject.part.prefixLetter
                            ' The part's coupling factors 0 to 2 become indices 1 to 3 of the
                            ' element.
                            For I2 = 1 To 3
                                mutualInductorObject(I2) = dataObject.part.couplingFactor(I2 - 1)
                            Next I2

                            Dim padObject As PadClass
                            For Each padObject In dataObject.multipleDevice.padArray.padArrayList
                                Dim port As String = padObject.portName.ToLower
                                port = port.Trim(" "c)
                                If padObject.value <> 0 Then
                                    mutualInductorObject.inductor(padObject.deviceNumber + 1) = padObject.value
                                End If
                                ' The four-node layout is the same as the transformer's. The
                                ' six-node case adds a third winding, which takes nodes 5 and 4.
                                Select Case mutualInductorObject.noOfNodes
                                    Case 4
                                        Select Case padObject.deviceNumber
                                            Case 0
                                                If port = ResourceStrings.GetString(32833) Then
                                                    mutualInductorObject.nodes(1) = padObject.node
                                                ElseIf port = ResourceStrings.GetString(32838) Then
                                                    mutualInductorObject.nodes(4) = padObject.node
                                                Else
                                                    errorFlag = (ResourceStrings.GetString(55364) & CStr(padObject.deviceNumber + 1))
                                                End If
                                            Case 1
                                                If port = ResourceStrings.GetString(32833) Then
                                                    mutualInductorObject.nodes(2) = padObject.node
                                                ElseIf port = ResourceStrings.GetString(32838) Then
                                                    mutualInductorObject.nodes(3) = padObject.node
                                                Else
                                                    errorFlag = (ResourceStrings.GetString(55364) & CStr(padObject.deviceNumber + 1))
                                                End If
                                        End Select
                                    Case 6
                                        Select Case padObject.deviceNumber
                                            Case 0
                                                If port = ResourceStrings.GetString(32833) Then
                                                    mutualInductorObject.nodes(2) = padObject.node
                                                ElseIf port = ResourceStrings.GetString(32838) Then
                                                    mutualInductorObject.nodes(3) = padObject.node
                                                Else
                                                    errorFlag = (ResourceStrings.GetString(55364) & CStr(padObject.deviceNumber + 1))
                                                End If
                                            Case 1
                                                If port = ResourceStrings.GetString(32833) Then
                                                    mutualInductorObject.nodes(1) = padObject.node
                                                ElseIf port = ResourceStrings.GetString(32838) Then
                                                    mutualInductorObject.nodes(6) = padObject.node
                                                Else
                                                    errorFlag = (ResourceStrings.GetString(55364) & CStr(padObject.deviceNumber + 1))
                                                End If
                                            Case 2
                                                If port = ResourceStrings.GetString(32833) Then
                                                    mutualInductorObject.nodes(5) = padObject.node
                                                ElseIf port = ResourceStrings.GetString(32838) Then
                                                    mutualInductorObject.nodes(4) = padObject.node
                                                Else
                                                    errorFlag = (ResourceStrings.GetString(55364) & CStr(padObject.deviceNumber + 1))
                                                End If
                                        End Select

                                End Select
                            Next padObject

                            destinationArrayList.Add(mutualInductorObject)
                        End If

                    Case Frmmain.Devicee, Frmmain.Antennaa

                        FillDeviceNodes(dataObject, destinationArrayList)

                    Case Frmmain.Junctionn
                        ' junctionConnections, set by ExpandJunctions or CheckJunctions, picks the
                        ' model: 3 gives a tee, 4 a cross and 2 a corner.
                        If dataObject.part.junctionConnections = 3 Then
                            'initialise Tee junction
                            Dim teeJunctionObject As New TeeJunction

                            ' The single unconnected side among node1 to node4 orients the tee.
                            ' For example, node1 = 0 makes node3 the first arm, node2 the second
                            ' arm and node4 the bridge, with width and impedance read from the
                            ' part found at each node. If none of the four is 0, errorFlag is set.
                            If dataObject.part.node1 = 0 Then
                                partObject3.part = FindPartAtNode(dataObject.part.node2)
                                teeJunctionObject.Width2 = partObject3.part.width
                                teeJunctionObject.Impedance2 = partObject3.part.Value
                                partObject3.part = FindPartAtNode(dataObject.part.node3)
                                teeJunctionObject.Width1 = partObject3.part.width
                                teeJunctionObject.Impedance1 = partObject3.part.Value
                                partObject3.part = FindPartAtNode(dataObject.part.node4)
                                teeJunctionObject.BridgeWidth = partObject3.part.width
                                teeJunctionObject.ImpedanceB = partObject3.part.Value
                                teeJunctionObject.nodes(1) = dataObject.part.node3
                                teeJunctionObject.nodes(3) = dataObject.part.node2
                                teeJunctionObject.nodes(2) = dataObject.part.node4
                            ElseIf dataObject.part.node2 = 0 Then
                                partObject3.part = FindPartAtNode(dataObject.part.node1)
                                teeJunctionObject.Width2 = partObject3.part.width
                                teeJunctionObject.Impedance2 = partObject3.part.Value
                                partObject3.part = FindPartAtNode(dataObject.part.node4)
                                teeJunctionObject.Width1 = partObject3.part.width
                                teeJunctionObject.Impedance1 = partObject3.part.Value
                                partObject3.part = FindPartAtNode(dataObject.part.node3)
                                teeJunctionObject.BridgeWidth = partObject3.part.width
                                teeJunctionObject.ImpedanceB = partObject3.part.Value
                                teeJunctionObject.nodes(1) = dataObject.part.node3
                                teeJunctionObject.nodes(3) = dataObject.part.node1
                                teeJunctionObject.nodes(2) = dataObject.part.node4
                            ElseIf dataObject.part.node3 = 0 Then
                                partObject3.part = FindPartAtNode(dataObject.part.node4)
                                teeJunctionObject.Width2 = partObject3.part.width
                                teeJunctionObject.Impedance2 = partObject3.part.Value
                                partObject3.part = FindPartAtNode(dataObject.part.node2)
                                teeJunctionObject.Width1 = partObject3.part.width
                                teeJunctionObject.Impedance1 = partObject3.part.Value
                                partObject3.part = FindPartAtNode(dataObject.part.node1)
                                teeJunctionObject.BridgeWidth = partObject3.part.width
                                teeJunctionObject.ImpedanceB = partObject3.part.Value
                                teeJunctionObject.nodes(1) = dataObject.part.node1
                                teeJunctionObject.nodes(3) = dataObject.part.node4
                                teeJunctionObject.nodes(2) = dataObject.part.node2
                            ElseIf dataObject.part.node4 = 0 Then
                                partObject3.part = FindPartAtNode(dataObject.part.node3)
                                teeJunctionObject.Width2 = partObject3.part.width
                                teeJunctionObject.Impedance2 = partObject3.part.Value
                                partObject3.part = FindPartAtNode(dataObject.part.node1)
                                teeJunctionObject.Width1 = partObject3.part.width
                                teeJunctionObject.Impedance1 = partObject3.part.Value
                                partObject3.part = FindPartAtNode(dataObject.part.node2)
                                teeJunctionObject.BridgeWidth = partObject3.part.width
                                teeJunctionObject.ImpedanceB = partObject3.part.Value
                                teeJunctionObject.nodes(1) = dataObject.part.node1
                                teeJunctionObject.nodes(3) = dataObject.part.node3
                                teeJunctionObject.nodes(2) = dataObject.part.node2
                            Else
                                errorFlag = (ResourceStrings.GetString(55459))
                            End If

                            teeJunctionObject.partNumber = dataObject.part.partNumber
                            teeJunctionObject.partTypeNumber = dataObject.part.partTypeNumber
                            teeJunctionObject.Permittivity = Frmmain.Permittivity
                            teeJunctionObject.height = Frmmain.boardThickness
                            teeJunctionObject.SubstrateThickness = Frmmain.copperThickness
                            teeJunctionObject.discontinuityModelFlag = dataObject.part.discontinuityModelFlag
                            destinationArrayList.Add(teeJunctionObject)

                        ElseIf dataObject.part.junctionConnections = 4 Then
                            ' initialise Cross Junction

                            Dim crossJunctionObject As New CrossJunction

                            crossJunctionObject.partNumber = dataObject.part.partNumber
                            crossJunctionObject.partTypeNumber = dataObject.part.partTypeNumber

                            ' The cross takes width 1 and impedance 1 from the junction part
                            ' itself, and width 2 and impedance 2 from the part at node2. Its
                            ' nodes are ordered node1, node3, node2, node4.
                            crossJunctionObject.Width1 = dataObject.part.width
                            crossJunctionObject.LoadImpedance1 = dataObject.part.Value
                            crossJunctionObject.height = Frmmain.boardThickness
                            crossJunctionObject.ConductorThickness = Frmmain.copperThickness / 1000.0!
                            crossJunctionObject.discontinuityModelFlag = dataObject.part.discontinuityModelFlag

                            ' find Zo2 and W2

                            partObject3.part = FindPartAtNode(dataObject.part.node2)
                            crossJunctionObject.LoadImpedance2 = partObject3.part.Value
                            crossJunctionObject.Width2 = partObject3.part.width

                            crossJunctionObject.nodes(1) = dataObject.part.node1
                            crossJunctionObject.nodes(2) = dataObject.part.node3
                            crossJunctionObject.nodes(3) = dataObject.part.node2
                            crossJunctionObject.nodes(4) = dataObject.part.node4

                            destinationArrayList.Add(crossJunctionObject)

                        ElseIf dataObject.part.junctionConnections = 2 Then

                            ' A corner keeps the first two non-zero nodes of node1 to node5, in
                            ' order; for example, 0, 8, 0, 0, 14 gives 8 and 14. nodeNo has room
                            ' for exactly two.
                            Dim nodeNo(1) As Integer
                            Dim savePart(5) As Integer
                            Dim cornerObject As New CornerClass

                            cornerObject.partNumber = dataObject.part.partNumber
                            cornerObject.partTypeNumber = dataObject.part.partTypeNumber
                            savePart(1) = dataObject.part.node1
                            savePart(2) = dataObject.part.node2
                            savePart(3) = dataObject.part.node3
                            savePart(4) = dataObject.part.node4
                            savePart(5) = dataObject.part.node5
                            cornerObject.discontinuityModelFlag = dataObject.part.discontinuityModelFlag
                            I1 = 0
                            For I2 = 1 To 5
                                If savePart(I2) <> 0 Then
                                    nodeNo(I1) = savePart(I2)
                                    I1 = I1 + 1
                                End If
                            Next
                            cornerObject.nodes(1) = (nodeNo(0))
                            cornerObject.nodes(2) = (nodeNo(1))
                            cornerObject.width = dataObject.part.width
                            cornerObject.SubstrateThickness = Frmmain.boardThickness / 1000.0!
                            cornerObject.CharacteristicImpedance = Frmmain.CharacteristicImpedance
                            cornerObject.RelativePermittivity = Frmmain.Permittivity


                            destinationArrayList.Add(cornerObject)

                        End If


                    ' Wires are built as lumped RCL elements with the same fields as lumped parts.
                    Case Frmmain.Lumpedd, Frmmain.Wiree
                        Dim lumpedRCLObject As New LumpedRCL

                        lumpedRCLObject.partNumber = dataObject.part.partNumber
                        lumpedRCLObject.partTypeNumber = dataObject.part.partTypeNumber
                        lumpedRCLObject.nodes(1) = dataObject.part.node1
                        lumpedRCLObject.nodes(2) = dataObject.part.node2
                        lumpedRCLObject.RCL = dataObject.part.RCL
                        lumpedRCLObject.Zo = Frmmain.CharacteristicImpedance
                        lumpedRCLObject.value = dataObject.part.Value

                        lumpedRCLObject.prefix = dataObject.part.prefix
                        lumpedRCLObject.valueImaginary = dataObject.part.valueImaginary
                        destinationArrayList.Add(lumpedRCLObject)

                    Case Frmmain.Openn
                        Dim openObject As New OpenClass

                        openObject.partNumber = dataObject.part.partNumber
                        openObject.partTypeNumber = dataObject.part.partTypeNumber
                        openObject.nodes(1) = dataObject.part.node1
                        destinationArrayList.Add(openObject)

                    Case Frmmain.Closedd
                        Dim closedObject As New ClosedClass

                        closedObject.partNumber = dataObject.part.partNumber
                        closedObject.partTypeNumber = dataObject.part.partTypeNumber
                        closedObject.nodes(1) = dataObject.part.node1
                        destinationArrayList.Add(closedObject)

                    Case Frmmain.Portt

                        Dim portObject As New PortClass

                        portObject.partNumber = dataObject.part.partNumber
                        portObject.partTypeNumber = dataObject.part.partTypeNumber
                        portObject.nodes(1) = dataObject.part.node1
                        ' Only the first entry of the part's portNumber array is used, and every
                        ' port built here has portExistsFlag set.
                        portObject.portNumber = CObj(dataObject.part.portNumber(1))
                        portObject.portExistsFlag = True
                        portObject.impedance = dataObject.part.Value
                        portObjectArrayList.Add(portObject)

                    Case Frmmain.Radial_Stubb
                        ' The part's own radialStub object is filled in, and a clone of it is what
                        ' gets added. Vias below are handled the same way.
                        dataObject.radialStub.partNumber = dataObject.part.partNumber
                        dataObject.radialStub.partTypeNumber = dataObject.part.partTypeNumber
                        dataObject.radialStub.nodes(1) = dataObject.part.node1
                        destinationArrayList.Add(dataObject.radialStub.Clone)

                    Case Frmmain.Viass
                        dataObject.vias.width = dataObject.part.width
                        dataObject.vias.length = dataObject.part.length
                        dataObject.vias.partNumber = dataObject.part.partNumber
                        dataObject.vias.partTypeNumber = dataObject.part.partTypeNumber
                        dataObject.vias.LoadImpedance = dataObject.part.Value
                        dataObject.vias.CharacteristicImpedance = Frmmain.CharacteristicImpedance
                        dataObject.vias.RelativePermittivity = Frmmain.Permittivity
                        dataObject.vias.Ereff = dataObject.part.Ereff
                        dataObject.vias.nodes(1) = dataObject.part.node1
                        dataObject.vias.nodes(2) = dataObject.part.node2
                        destinationArrayList.Add(dataObject.vias.Clone)

                    Case Frmmain.DiagonalMicrostriplinee
                        Dim diagonalMicrostripObject As New DiagonalMicrostripClass
                        diagonalMicrostripObject.point1 = dataObject.part.point1
                        diagonalMicrostripObject.point2 = dataObject.part.point2
                        diagonalMicrostripObject.point3 = dataObject.part.point3
                        diagonalMicrostripObject.point4 = dataObject.part.point4
                        diagonalMicrostripObject.positionX = dataObject.part.positionX
                        diagonalMicrostripObject.positionY = dataObject.part.positionY
                        diagonalMicrostripObject.orientationVertical = dataObject.part.orientationVertical
                        diagonalMicrostripObject.CharacteristicImpedance = Frmmain.CharacteristicImpedance
                        diagonalMicrostripObject.length = dataObject.part.length
                        diagonalMicrostripObject.Er = Frmmain.Permittivity
                        diagonalMicrostripObject.nodes(1) = dataObject.part.node1
                        diagonalMicrostripObject.nodes(2) = dataObject.part.node2
                        diagonalMicrostripObject.partTypeNumber = dataObject.part.partTypeNumber
                        destinationArrayList.Add(diagonalMicrostripObject)

                End Select
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, ResourceStrings.GetString(55498))
        End Try
    End Sub
    ''' <summary>
    ''' Returns the first part in Frmmain.boardComponentsTop, other than a junction, that has nodeNo
    ''' among node1 to node4. node5 is not checked, and other lists are not searched. When nothing
    ''' matches, the loop variable keeps the last part visited and that part is returned. An empty
    ''' list leaves it Nothing, so reading .part throws.
    ''' </summary>
    Public Function FindPartAtNode(ByVal nodeNo As Integer) As partClass
        Dim dataObject As partObjectClass = Nothing
        For Each dataObject In Frmmain.boardComponentsTop
            If ((dataObject.part.node1 = nodeNo Or dataObject.part.node2 = nodeNo Or dataObject.part.node3 = nodeNo Or dataObject.part.node4 = nodeNo) _
            And (dataObject.part.partType <> Frmmain.Junctionn)) Then
                Exit For
            End If
        Next dataObject
        FindPartAtNode = dataObject.part
    End Function

    ''' <summary>
    ''' Calls, by late binding, the method whose name is stored in resources on every element,
    ''' passing the frequency. Every element type in the list must expose a method of that name
    ''' taking one argument. The first failure shows a message and skips the remaining elements.
    ''' </summary>
    Public Sub UpdateFloatValues(ByVal frequency As Single, ByRef destinationArrayList As ArrayList, ByRef errorFlag As String, ByVal referenceFrequency As Single)

        Dim element As Object

        Try
            For Each element In destinationArrayList
                CallByName(element, ResourceStrings.GetString(55531), CallType.Method, frequency)
            Next

        Catch ex As Exception
            Dim dialogResult As DialogResult = MessageBox.Show(ex.Message, ResourceStrings.GetString(55572))
        End Try
    End Sub

    ''' <summary>
    ''' Builds an array with indices 0 to noOfPorts. It records, for each port whose node 1 equals a
    ''' terminal node of some element, that node, the port number and portExistFlag. Entries are
    ''' filled in port order, then element order, so a port node shared by two element terminals
    ''' takes two entries. Members are reached by name through CallByName, with the names taken from
    ''' resources.
    ''' </summary>
    Public Function BuildPortNodes(ByRef portObjectArrayList As ArrayList, ByRef destinationArrayList As ArrayList, ByVal noOfPorts As Integer) As Array

        Dim portNodes() As Frmmain.PortNode
        Dim portObject, element As Object
        Dim nodeIndex, portIndex, nodeCount As Integer

        Try
            portNodes = New Frmmain.PortNode(noOfPorts) {}
            portIndex = 0
            For Each portObject In portObjectArrayList
                For Each element In destinationArrayList
                    ' Elements whose type property equals Subcircuitt are given four terminals;
                    ' others report their own count.
                    If CallByName(element, ResourceStrings.GetString(37197), CallType.Get) = Frmmain.Subcircuitt Then
                        nodeCount = 4
                    Else
                        nodeCount = CInt(CallByName(element, ResourceStrings.GetString(55605), CallType.Get))
                    End If
                    For nodeIndex = 1 To nodeCount
                        ' A port is compared on its first node only, and only when its boolean
                        ' property read by name is True.
                        If (CallByName(portObject, ResourceStrings.GetString(55624), CallType.Get, 1) = CallByName(element, ResourceStrings.GetString(55624), CallType.Get, nodeIndex)) And (CallByName(portObject, ResourceStrings.GetString(55635), CallType.Get) = True) Then
                            portNodes(portIndex).node = CInt(CallByName(element, ResourceStrings.GetString(55624), CallType.Get, nodeIndex))
                            portNodes(portIndex).portNo = CInt(CallByName(portObject, ResourceStrings.GetString(55664), CallType.Get))
                            portNodes(portIndex).portExistFlag = True
                            ' portIndex advances only on a match. Unmatched ports leave no gap,
                            ' and slots after the last match keep their default values.
                            portIndex = portIndex + 1
                        End If
                    Next
                Next
            Next
            BuildPortNodes = portNodes

        Catch ex As Exception
            Dim dialogResult As DialogResult = MessageBox.Show(ex.Message, ResourceStrings.GetString(55685))
            ' After an error, an empty array with indices 0 to noOfPorts-1 is returned.
            BuildPortNodes = New Frmmain.PortNode(noOfPorts - 1) {}
        End Try

    End Function

    ''' <summary>
    ''' Gives every terminal of every element a matrix position, port terminals first. It fills the
    ''' colour table and connection matrix (identityMatrix) once, and each element's own block of
    ''' gammaMatrix on every call. Frmmain.gammaMatrixDoneFlag guards the one-time parts, so it must
    ''' be cleared before they can be rebuilt for a changed circuit. Positions and values are read
    ''' and written by name through CallByName. An error sets Frmmain.stopSimulation and shows a
    ''' message.
    ''' </summary>
    Public Sub BuildAdmittanceMatrix(ByRef gammaMatrix As ComplexNumbersModule.ComplexNumber(,), ByRef identityMatrix As ComplexNumbersModule.ComplexNumber(,), ByRef destinationArrayList As ArrayList, ByRef portNodes As Frmmain.PortNode(), ByVal noOfPorts As Integer, ByRef errorFlag As String, ByRef frequency As Single)

        Dim element, otherElement As Object
        Dim nodeIndex, secondIndex, arrayPosition, portIndex, rowIndex, colIndex, rowCount As Integer
        Dim listItem As Frmmain.ListItemData

        Try
            ' Static keeps the array between calls, and ReDim Preserve resizes it to the current
            ' matrix bound each time.
            Static rowPositions(identityMatrix.GetUpperBound(0)) As Integer
            ReDim Preserve rowPositions(identityMatrix.GetUpperBound(0))

            ' Every position starts at -1, which marks a terminal as not yet placed.
            For Each element In destinationArrayList
                For nodeIndex = 1 To CInt(CallByName(element, ResourceStrings.GetString(55605), CallType.Get))
                    CallByName(element, ResourceStrings.GetString(55710), CallType.Let, nodeIndex, -1)
                Next
            Next

            ' ports first
            arrayPosition = 0
            ' Terminals on a port node get positions 0, 1, 2 and so on in element order, and the
            ' port records its position. Ports therefore fill the top-left block that
            ' PartitionMatrix keeps; for example, two ports give rows 0 and 1.
            For Each element In destinationArrayList
                For nodeIndex = 1 To CInt(CallByName(element, ResourceStrings.GetString(55605), CallType.Get))
                    For secondIndex = 0 To portNodes.Count - 1
                        ' Only entries filled by BuildPortNodes have portExistFlag set, so unused
                        ' slots are skipped.
                        If (CallByName(element, ResourceStrings.GetString(55624), CallType.Get, nodeIndex) = portNodes(secondIndex).node) And portNodes(secondIndex).portExistFlag Then
                            CallByName(element, ResourceStrings.GetString(55710), CallType.Let, nodeIndex, arrayPosition)
                            portNodes(secondIndex).arrayPosition = arrayPosition
                            portNodes(secondIndex).portExistFlag = True
                            arrayPosition = arrayPosition + 1
                        End If
                    Next
                Next
            Next

            ' Done once: for each colour entry in Frmmain.textArray, the positions of its two
            ' ports give the cell of SParameterData.colourMag that receives its brush.
            If Not Frmmain.gammaMatrixDoneFlag Then
                For nodeIndex = 0 To portNodes.Count - 1
                    For secondIndex = 0 To portNodes.Count - 1
                        For Each listItem In Frmmain.textArray
                            For portIndex = 0 To portNodes.Count - 1
                                If portNodes(portIndex).portExistFlag Then
                                    If portNodes(portIndex).portNo = listItem.Port1Number Then
                                        rowIndex = portNodes(portIndex).arrayPosition
                                    End If
                                    If portNodes(portIndex).portNo = listItem.Port2Number Then
                                        colIndex = portNodes(portIndex).arrayPosition
                                    End If
                                End If
                            Next
                            Frmmain.SParameterData.colourMag(rowIndex, colIndex) = listItem.brush
                        Next
                    Next
                Next
            End If

            ' remaining nodes after the ports
            For Each element In destinationArrayList
                ' Every terminal still at -1 gets the next position after the ports. For example,
                ' two ports and nine other terminals give positions 2 to 10.
                For nodeIndex = 1 To CInt(CallByName(element, ResourceStrings.GetString(55605), CallType.Get))
                    If CallByName(element, ResourceStrings.GetString(55710), CallType.Get, nodeIndex) = -1 Then
                        CallByName(element, ResourceStrings.GetString(55710), CallType.Let, nodeIndex, arrayPosition)
                        arrayPosition = arrayPosition + 1
                    End If
                Next
            Next

            ' Builds the connection matrix once. A cell is 1 when its two terminals belong to
            ' different elements and share a node number, and 0 otherwise. For example, element
            ' A's terminal at position 5 and element B's at position 9, both on node 7, set cells
            ' (5,9) and (9,5) to 1.
            If Not Frmmain.gammaMatrixDoneFlag Then
                rowCount = 0
                For Each element In destinationArrayList
                    For nodeIndex = 1 To CInt(CallByName(element, ResourceStrings.GetString(55605), CallType.Get))
                        rowPositions(rowCount) = CInt(CallByName(element, ResourceStrings.GetString(55710), CallType.Get, nodeIndex))
                        rowCount = rowCount + 1
                        For Each otherElement In destinationArrayList
                            For secondIndex = 1 To CInt(CallByName(otherElement, ResourceStrings.GetString(55605), CallType.Get))
                                If (CallByName(element, ResourceStrings.GetString(55624), CallType.Get, nodeIndex) = CallByName(otherElement, ResourceStrings.GetString(55624), CallType.Get, secondIndex)) And Not (element Is otherElement) Then
                                    identityMatrix(CInt(CallByName(element, ResourceStrings.GetString(55710), CallType.Get, nodeIndex)), CInt(CallByName(otherElement, ResourceStrings.GetString(55710), CallType.Get, secondIndex))).re = 1.0#
                                    identityMatrix(CInt(CallByName(element, ResourceStrings.GetString(55710), CallType.Get, nodeIndex)), CInt(CallByName(otherElement, ResourceStrings.GetString(55710), CallType.Get, secondIndex))).im = 0.0#
                                Else
                                    identityMatrix(CInt(CallByName(element, ResourceStrings.GetString(55710), CallType.Get, nodeIndex)), CInt(CallByName(otherElement, ResourceStrings.GetString(55710), CallType.Get, secondIndex))).re = 0.0#
                                    identityMatrix(CInt(CallByName(element, ResourceStrings.GetString(55710), CallType.Get, nodeIndex)), CInt(CallByName(otherElement, ResourceStrings.GetString(55710), CallType.Get, secondIndex))).im = 0.0#
                                End If
                            Next
                        Next
                    Next
                Next
                Frmmain.gammaMatrixDoneFlag = True
            End If

            ' On every call, each element's own matrix is copied into gammaMatrix at the rows and
            ' columns read from another indexed property of that element. Cells linking two
            ' different elements are not written here.
            For Each element In destinationArrayList
                For nodeIndex = 1 To CInt(CallByName(element, ResourceStrings.GetString(55605), CallType.Get))
                    For secondIndex = 1 To CInt(CallByName(element, ResourceStrings.GetString(55605), CallType.Get))
                        gammaMatrix(CInt(CallByName(element, ResourceStrings.GetString(55733), CallType.Get, nodeIndex)), CInt(CallByName(element, ResourceStrings.GetString(55733), CallType.Get, secondIndex))).re = CDbl(CallByName(CallByName(element, ResourceStrings.GetString(55756), CallType.Get, nodeIndex, secondIndex), ResourceStrings.GetString(55777), CallType.Get))
                        gammaMatrix(CInt(CallByName(element, ResourceStrings.GetString(55733), CallType.Get, nodeIndex)), CInt(CallByName(element, ResourceStrings.GetString(55733), CallType.Get, secondIndex))).im = CDbl(CallByName(CallByName(element, ResourceStrings.GetString(55756), CallType.Get, nodeIndex, secondIndex), ResourceStrings.GetString(55782), CallType.Get))
                    Next
                Next
            Next

        Catch ex As Exception
            Frmmain.stopSimulation = True
            Dim dialogResult As DialogResult = MessageBox.Show(ex.Message, ResourceStrings.GetString(55787))
        End Try
    End Sub

    ''' <summary>
    ''' Numbers every terminal of every element consecutively from 0, in list order, through an
    ''' indexed property, and returns the total. For example, elements with 2, 4 and 1 terminals get
    ''' rows 0-1, 2-5 and 6, and the result is 7. Returns 0 after an error.
    ''' </summary>
    Public Function NumberElementRows(ByRef destinationArrayList As ArrayList, ByRef errorFlag As String) As Integer

        Dim element As Object
        Dim rowNumber, nodeIndex As Integer

        Try
            rowNumber = 0
            For Each element In destinationArrayList
                For nodeIndex = 1 To CInt(CallByName(element, ResourceStrings.GetString(55605), CallType.Get))
                    CallByName(element, ResourceStrings.GetString(55816), CallType.Let, nodeIndex, rowNumber)
                    rowNumber = rowNumber + 1
                Next
            Next
            NumberElementRows = rowNumber

        Catch ex As Exception
            MessageBox.Show(ex.Message, ResourceStrings.GetString(55827))
            NumberElementRows = 0

        End Try

    End Function

    ''' <summary>
    ''' Reduces the network to its port block. With G taken from gammaMatrix and C from
    ''' identityMatrix, both split at row_col, it returns G11 + G12 (C22 - G22)^-1 G21, a row_col by
    ''' row_col matrix. row_col is the number of port rows, and col_row is the highest index used,
    ''' so the inner block runs from row_col to col_row. After an error it shows a message and
    ''' returns a new matrix of that size.
    ''' </summary>
    Public Function PartitionMatrix(ByRef gammaMatrix As ComplexNumbersModule.ComplexNumber(,), ByRef identityMatrix As ComplexNumbersModule.ComplexNumber(,), ByVal row_col As Integer, ByVal col_row As Integer) As ComplexNumbersModule.ComplexNumber(,)

        Dim accumulatorMatrix, accumulatorMatrix1, accumulatorMatrix2, accumulatorMatrix3, accumulatorMatrix5, resultMatrix As ComplexNumbersModule.ComplexNumber(,)

        Try
            ' For example, row_col = 2 and col_row = 5 make G11 2x2 (rows 0-1), G12 2x4 and G21
            ' 4x2. G22 and C22 are then 4x4, covering indices 2 to 5.
            accumulatorMatrix1 = New ComplexNumbersModule.ComplexNumber(row_col - 1, row_col - 1) {}
            accumulatorMatrix2 = New ComplexNumbersModule.ComplexNumber(row_col - 1, col_row - row_col) {}
            accumulatorMatrix3 = New ComplexNumbersModule.ComplexNumber(col_row - row_col, row_col - 1) {}
            accumulatorMatrix5 = New ComplexNumbersModule.ComplexNumber(col_row - row_col, col_row - row_col) {}
            accumulatorMatrix = New ComplexNumbersModule.ComplexNumber(col_row - row_col, col_row - row_col) {}
            resultMatrix = New ComplexNumbersModule.ComplexNumber(row_col - 1, row_col - 1) {}


            Dim j, i As Integer
            For i = 0 To row_col - 1
                For j = 0 To row_col - 1
                    accumulatorMatrix1(j, i) = gammaMatrix(j, i)
                Next j
            Next i

            For i = 0 To col_row - row_col
                For j = 0 To row_col - 1
                    accumulatorMatrix2(j, i) = gammaMatrix(j, i + row_col)
                Next j
            Next i

            For j = 0 To row_col - 1
                For i = 0 To col_row - row_col
                    accumulatorMatrix3(i, j) = gammaMatrix(i + row_col, j)
                Next i
            Next j

            For j = 0 To col_row - row_col
                For i = 0 To col_row - row_col
                    accumulatorMatrix5(j, i) = gammaMatrix(j + row_col, i + row_col)
                Next i
            Next j

            For j = 0 To col_row - row_col
                For i = 0 To col_row - row_col
                    accumulatorMatrix(j, i) = identityMatrix(j + row_col, i + row_col)
                Next i
            Next j

            ' (I-GR)-1
            resultMatrix = ComplexMatrixModule.MatrixSubtract(accumulatorMatrix, accumulatorMatrix5)
            resultMatrix = ComplexMatrixModule.InvertMatrix(resultMatrix)

            ' The inverse is multiplied by G12 on the left and G21 on the right, and G11 is added
            ' last.
            resultMatrix = ComplexMatrixModule.MatrixMultiply(accumulatorMatrix2, resultMatrix)
            resultMatrix = ComplexMatrixModule.MatrixMultiply(resultMatrix, accumulatorMatrix3)

            resultMatrix = ComplexMatrixModule.MatrixAdd(accumulatorMatrix1, resultMatrix)
            PartitionMatrix = resultMatrix

        Catch ex As Exception
            MessageBox.Show(ex.Message, ResourceStrings.GetString(12721))
            PartitionMatrix = New ComplexNumbersModule.ComplexNumber(row_col - 1, row_col - 1) {}

        End Try

    End Function


End Module

End Namespace
