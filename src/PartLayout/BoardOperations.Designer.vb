Option Compare Text

Imports Selrorio

Namespace PartLayout
Partial Module BoardOperations

    Public Sub SetNodeMarks(ByRef parts As ArrayList, ByVal makePositive As Boolean)
        'This Sub converts all connected Nodes to 0 i.e. the Ground
        'Node. This is used when the In and Out(N/C) connections have been reversed
        'and the N/Cs need to be connected to the ground


        'Create a Part Object to hold the Current Part
        Dim currentPartObject As partObjectClass
        Dim thisPartObject As partObjectClass
        Dim padObject As PadClass


        For partIndex As Integer = 0 To parts.Count - 1   '*** List through the BoardComponents List for Ports

            currentPartObject = parts.Item(partIndex)  'assign current object

            thisPartObject = currentPartObject

            Dim lastSubIndex As Integer

            If currentPartObject.part.partType = Frmmain.Subcircuitt Then

                lastSubIndex = currentPartObject.multipleDevice.partArray.Count - 1

            Else
                lastSubIndex = 0
            End If

            For subIndex As Integer = 0 To lastSubIndex


                If currentPartObject.part.partType = Frmmain.Subcircuitt Then
                    thisPartObject = currentPartObject.multipleDevice.partArray.Item(subIndex)  'assign current object
                End If

                If thisPartObject.part.partType = Frmmain.Devicee And thisPartObject.part.footPrintFlag Then

                    'for devices set the Node of the pads to zero
                    For padIndex As Integer = 0 To thisPartObject.multipleDevice.padArray.padArrayList.Count - 1

                        padObject = thisPartObject.multipleDevice.padArray.padArrayList.Item(padIndex)

                        If makePositive Then
                            If padObject.node > 0 Then
                                padObject.node = 0
                            Else
                                padObject.node = Math.Abs(padObject.node)
                            End If
                        Else
                            If padObject.node < 0 Then padObject.node = 0
                        End If
                        thisPartObject.multipleDevice.padArray.padArrayList.Item(padIndex) = padObject
                    Next

                Else

                    If makePositive Then
                        If thisPartObject.part.node1 > 0 Then
                            thisPartObject.part.node1 = -2
                        Else
                            thisPartObject.part.node1 = Math.Abs(thisPartObject.part.node1)
                        End If
                    Else
                        If thisPartObject.part.node1 < 0 Then thisPartObject.part.node1 = 0
                    End If

                    If makePositive Then
                        If thisPartObject.part.node2 > 0 Then
                            thisPartObject.part.node2 = -2
                        Else
                            thisPartObject.part.node2 = Math.Abs(thisPartObject.part.node2)
                        End If
                    Else
                        If thisPartObject.part.node2 < 0 Then thisPartObject.part.node2 = 0
                    End If

                    If makePositive Then
                        If thisPartObject.part.node3 > 0 Then
                            thisPartObject.part.node3 = -2
                        Else
                            thisPartObject.part.node3 = Math.Abs(thisPartObject.part.node3)
                        End If
                    Else
                        If thisPartObject.part.node3 < 0 Then thisPartObject.part.node3 = 0
                    End If

                    If makePositive Then
                        If thisPartObject.part.node4 > 0 Then
                            thisPartObject.part.node4 = -2
                        Else
                            thisPartObject.part.node4 = Math.Abs(thisPartObject.part.node4)
                        End If
                    Else
                        If thisPartObject.part.node4 < 0 Then thisPartObject.part.node4 = 0
                    End If


                End If

                If currentPartObject.part.partType = Frmmain.Subcircuitt Then

                    currentPartObject.multipleDevice.partArray.Item(subIndex) = thisPartObject


                Else

                    currentPartObject = thisPartObject

                End If
            Next
            parts.Item(partIndex) = currentPartObject ' assign returned values

        Next
    End Sub

    Public Sub AppendPoints(ByRef targetList As ArrayList, ByRef sourceList As ArrayList)

        Dim points(7) As PointF

        For Each points In sourceList

            targetList.Add(points)

        Next

    End Sub

    Public Sub AppendParts(ByRef targetList As ArrayList, ByRef sourceList As ArrayList)

        Dim thisPartObject As partObjectClass

        For Each thisPartObject In sourceList

            targetList.Add(thisPartObject)

        Next

    End Sub

    Public Sub SaveSubcircuit(ByRef saveDialog As SaveFileDialog, ByVal useSParameters As Boolean)

        'This Sub Save the Selected Parts as a Sub Circuit
        'Store all the connectors as Ports

        Try


            'Create some Part Objects to hold the Current Part
            Dim thisPartObject, subThisPartObject, portObject, thisSubpartObject As partObjectClass
            Dim subpadObject As PadClass
            Dim numberOfDevices, noOfS, noOfP, subPartCount As Integer
            Dim errorFlag As Boolean
            thisSubpartObject = New partObjectClass
            portObject = New partObjectClass
            Dim nodes(4) As Integer, portNum(4) As Integer, nodeNum(3) As Integer

            If Frmmain.TopLayerFlag Then
                Frmmain.containscopperPourFlagTop = Frmmain.containscopperPourFlag
            Else
                Frmmain.containsCopperPourFlagBottom = Frmmain.containscopperPourFlag
            End If

            errorFlag = False
            '*** now label the parts

            '*** first add the default connectors
            InitPartDefaults(thisSubpartObject.part, "Sub Circuit")
            thisSubpartObject.part.partType = Frmmain.Subcircuitt
            thisSubpartObject.part.saveAsDeviceFlag = True
            thisSubpartObject.part.rotation = 3
            thisSubpartObject.part.footPrintFlag = False

            '*** Save copperpour data from main part board into Portobject

            AppendPoints(portObject.copperPour.copperArrayList, Frmmain.copperPour.copperArrayList)
            AppendPoints(portObject.copperPour.boardArrayList, Frmmain.copperPour.boardArrayList)
            AppendParts(portObject.copperPour.viasArraylist, Frmmain.copperPour.viasArraylist)

            '*** the the components in the boardcomponents list
            '*** now expand the subcircuit array list

            For partIndex As Integer = 0 To Frmmain.boardComponentsTop.Count - 1

                thisPartObject = Frmmain.boardComponentsTop(partIndex)

                '*** first unmark any ports that have been marked but not connected to a port as they must have been connected to ground 
                For nodeIndex As Integer = 0 To 4

                    '*** clear all node connected to port flags
                    thisPartObject.part.nodeConnectedToPort(nodeIndex) = 0

                Next
                Frmmain.boardComponentsTop(partIndex) = thisPartObject

                subThisPartObject = New partObjectClass

                subThisPartObject = thisPartObject.Clone


                FillPartsRecursive(subThisPartObject, True)

                If thisPartObject.part.partType = Frmmain.Subcircuitt Then

                    For subIndex As Integer = 0 To thisPartObject.multipleDevice.partArray.Count - 1

                        subThisPartObject = thisPartObject.multipleDevice.partArray.Item(subIndex).Clone()


                        FillPartsRecursive(subThisPartObject, True)

                        If subThisPartObject.part.partType = Frmmain.Devicee And subThisPartObject.part.footPrintFlag Then
                            ResetPadState(subThisPartObject)
                            thisSubpartObject.part.partType = Frmmain.Devicee
                            thisSubpartObject.part.footPrintFlag = True
                        Else
                            portObject.part.partType = subThisPartObject.part.partType
                        End If
                        portObject.multipleDevice.partArray.Add(subThisPartObject)

                        '*** Save copperpour data from sub part into port object
                        AppendPoints(portObject.copperPour.copperArrayList, subThisPartObject.copperPour.copperArrayList)
                        AppendPoints(portObject.copperPour.boardArrayList, subThisPartObject.copperPour.boardArrayList)
                        AppendParts(portObject.copperPour.viasArraylist, subThisPartObject.copperPour.viasArraylist)

                    Next
                Else
                    '*** if any of the ports are marked as ground the do not add to the subcircuit ports
                    If thisPartObject.part.partType = Frmmain.Devicee And thisPartObject.part.footPrintFlag Then

                        ResetPadState(subThisPartObject)

                        Dim portIndex As Integer = portObject.multipleDevice.partArray.Add(subThisPartObject)

                        '*** Save copperpour data from sub part into port object
                        AppendPoints(portObject.copperPour.copperArrayList, subThisPartObject.copperPour.copperArrayList)
                        AppendPoints(portObject.copperPour.boardArrayList, subThisPartObject.copperPour.boardArrayList)
                        AppendParts(portObject.copperPour.viasArraylist, subThisPartObject.copperPour.viasArraylist)

                    Else
                        If subThisPartObject.part.partType <> Frmmain.Portt Then

                            '*** Ground all Outputs, inputs other then Port and 
                            subThisPartObject.part.portNumber(1) = 0
                            subThisPartObject.part.portNumber(2) = 0
                            subThisPartObject.part.portNumber(3) = 0
                            subThisPartObject.part.portNumber(4) = 0
                        End If
                        portObject.multipleDevice.partArray.Add(subThisPartObject)

                        '*** Save copperpour data from sub part into port object
                        AppendPoints(portObject.copperPour.copperArrayList, subThisPartObject.copperPour.copperArrayList)
                        AppendPoints(portObject.copperPour.boardArrayList, subThisPartObject.copperPour.boardArrayList)
                        AppendParts(portObject.copperPour.viasArraylist, subThisPartObject.copperPour.viasArraylist)
                    End If
                End If
            Next


            '*** set all nodes that are connected to 0 (or a negative number 
            '*** such as -1 or -2 for In or Out [N/C]) to 0. This is the node flag
            '*** for devices connected to the ground and are like ports in the subCircuit
            SetNodeMarks(portObject.multipleDevice.partArray, False)


            '*** now make all other connected nodes negative as these will become internal
            '*** connectors in the subcircuit
            RenumberNodes(portObject.multipleDevice.partArray)

            '*** now make all nodes that are not 0 or -2 positive as these will become
            '*** ports in the subcircuit
            SetNodeMarks(portObject.multipleDevice.partArray, True)


            '*** now find the top left most point taking into account the width and length of the parts
            thisSubpartObject.part.partType = Frmmain.Subcircuitt
            thisSubpartObject.part.saveAsDeviceFlag = True

            numberOfDevices = 0
            Dim tlCorner As New RectangleF
            tlCorner.X = 0.0
            tlCorner.Y = 0.0
            tlCorner.Width = 0.0
            tlCorner.Height = 0.0
            Dim firstPart As Boolean = True
            Dim thisPartRect As RectangleF
            Dim portFound, connectorSelected, allPortsFound As Boolean

            '*** unmark all nodes
            For partIndex As Integer = 0 To portObject.multipleDevice.partArray.Count - 1
                thisPartObject = portObject.multipleDevice.partArray.Item(partIndex)
                For nodeIndex As Integer = 0 To 4
                    thisPartObject.part.nodeConnectedToPort(nodeIndex) = 0
                Next
                portObject.multipleDevice.partArray.Item(partIndex) = thisPartObject
            Next

            allPortsFound = False
            'first point only for the subcircuit
            thisPartObject = portObject.multipleDevice.partArray.Item(0)
            Dim firstPoint As PointF
            firstPoint.X = thisPartObject.part.positionX
            firstPoint.Y = thisPartObject.part.positionY

            For partIndex As Integer = 0 To portObject.multipleDevice.partArray.Count - 1

                thisPartObject = portObject.multipleDevice.partArray.Item(partIndex)

                thisPartRect.X = thisPartObject.part.positionX
                thisPartRect.Y = thisPartObject.part.positionY

                If thisPartObject.part.orientationVertical = False Then
                    thisPartRect.Width = thisPartObject.part.length
                    thisPartRect.Height = thisPartObject.part.width

                Else
                    thisPartRect.Width = thisPartObject.part.width
                    thisPartRect.Height = thisPartObject.part.length
                End If


                If firstPart Then

                    tlCorner = thisPartRect

                    firstPart = False

                End If

                If thisPartObject.part.partType <> Frmmain.Portt Then tlCorner = UnionBounds(thisPartRect, tlCorner)

                portObject.part.offsetPosition.X = firstPoint.X - tlCorner.X
                portObject.part.offsetPosition.Y = firstPoint.Y - tlCorner.Y

                '*** If this is a Port then convert to subcircuit port
                If thisPartObject.part.partType = Frmmain.Portt Then

                    portFound = False
                    Dim containerPartObject As partObjectClass
                    For searchIndex As Integer = 0 To portObject.multipleDevice.partArray.Count - 1
                        subThisPartObject = portObject.multipleDevice.partArray.Item(searchIndex)
                        containerPartObject = subThisPartObject
                        subPartCount = If(containerPartObject.part.partType = Frmmain.Subcircuitt, containerPartObject.multipleDevice.partArray.Count - 1, 0)

                        connectorSelected = False
                        For subPartIndex As Integer = 0 To subPartCount

                            If containerPartObject.part.partType = Frmmain.Subcircuitt Then
                                subThisPartObject = containerPartObject.multipleDevice.partArray.Item(subPartIndex)
                            End If

                            If subThisPartObject.part.partType = Frmmain.Devicee And subThisPartObject.part.footPrintFlag Then

                                '*** here we process a Footprint of a Sub Circuit
                                '*** loop through the pads to see if we have a match with one of the pads
                                For padIndex As Integer = 0 To subThisPartObject.multipleDevice.padArray.padArrayList.Count - 1
                                    subpadObject = subThisPartObject.multipleDevice.padArray.padArrayList.Item(padIndex)

                                    '*** if part is connected to Port then find it and change the nodes
                                    '*** To that of the Port
                                    If (thisPartObject.part.node1 = subpadObject.node) And (thisPartObject.part.partNumber <> subThisPartObject.part.partNumber) And thisPartObject.part.node1 <> 0 Then

                                        '*** Connector node exists
                                        connectorSelected = True
                                        '*** set the flag to identify this pad as connected to a port
                                        subpadObject.offsetNodePositionFlag = True
                                        subpadObject.portIndex = searchIndex
                                        '*** Change the port number later on to the next order number
                                        subpadObject.portNumber = thisPartObject.part.portNumber(1)
                                        subpadObject.nodeNumber = 1
                                        subpadObject.node = 0
                                        subpadObject.nodeConnectedToPort = numberOfDevices
                                        '*** check the next number to see if it is not already in the list
                                        numberOfDevices += 1

                                    End If
                                    '*** Save the amended pad into the array list
                                    subThisPartObject.multipleDevice.padArray.padArrayList.Item(padIndex) = subpadObject
                                Next

                            End If

                            If containerPartObject.part.partType = Frmmain.Subcircuitt Then
                                containerPartObject.multipleDevice.partArray.Item(subPartIndex) = subThisPartObject

                            End If
                        Next
                        '*** End of Pad

                        '*** if node not found then check the part itself
                        If connectorSelected = False Then

                            If (thisPartObject.part.node1 = subThisPartObject.part.node1) And (thisPartObject.part.partNumber <> subThisPartObject.part.partNumber) And thisPartObject.part.node1 <> 0 Then

                                subThisPartObject.part.nodeConnectedToPort(1) = 1
                                nodeNum(numberOfDevices) = 1
                                subThisPartObject.part.portIndex = searchIndex
                                subThisPartObject.part.portNumber(1) = thisPartObject.part.portNumber(1)
                                portObject.part.nodePosition1 = subThisPartObject.part.nodePosition1
                                portNum(numberOfDevices) = thisPartObject.part.portNumber(1)
                                subThisPartObject.part.offsetNodePositionFlag1 = True
                                portObject.part.offsetNodePositionFlag1 = True
                                subThisPartObject.part.node1 = 0
                                subThisPartObject.part.usedFlag = True
                                portFound = True
                                numberOfDevices += 1
                            ElseIf (thisPartObject.part.node1 = subThisPartObject.part.node2) And (thisPartObject.part.partNumber <> subThisPartObject.part.partNumber) And thisPartObject.part.node1 <> 0 Then

                                subThisPartObject.part.nodeConnectedToPort(2) = 2
                                nodeNum(numberOfDevices) = 2
                                subThisPartObject.part.portIndex = searchIndex
                                subThisPartObject.part.portNumber(2) = thisPartObject.part.portNumber(1)
                                portNum(numberOfDevices) = thisPartObject.part.portNumber(1)
                                subThisPartObject.part.node2 = 0
                                subThisPartObject.part.offsetNodePositionFlag2 = True
                                portObject.part.nodePosition2 = subThisPartObject.part.nodePosition2
                                portObject.part.offsetNodePositionFlag2 = True
                                subThisPartObject.part.usedFlag = True
                                portFound = True
                                numberOfDevices += 1
                            ElseIf (thisPartObject.part.node1 = subThisPartObject.part.node3) And (thisPartObject.part.partNumber <> subThisPartObject.part.partNumber) And thisPartObject.part.node1 <> 0 Then

                                subThisPartObject.part.nodeConnectedToPort(3) = 3
                                nodeNum(numberOfDevices) = 3
                                subThisPartObject.part.portIndex = searchIndex
                                subThisPartObject.part.portNumber(3) = thisPartObject.part.portNumber(1)
                                portNum(numberOfDevices) = thisPartObject.part.portNumber(1)
                                subThisPartObject.part.offsetNodePositionFlag3 = True
                                subThisPartObject.part.node3 = 0
                                portObject.part.nodePosition3 = subThisPartObject.part.nodePosition3
                                portObject.part.offsetNodePositionFlag3 = True
                                subThisPartObject.part.usedFlag = True
                                portFound = True
                                numberOfDevices += 1
                            ElseIf (thisPartObject.part.node1 = subThisPartObject.part.node4) And (thisPartObject.part.partNumber <> subThisPartObject.part.partNumber) And thisPartObject.part.node1 <> 0 Then

                                subThisPartObject.part.nodeConnectedToPort(4) = 4
                                nodeNum(numberOfDevices) = 4
                                subThisPartObject.part.portIndex = searchIndex
                                subThisPartObject.part.portNumber(4) = thisPartObject.part.portNumber(1)
                                portNum(numberOfDevices) = thisPartObject.part.portNumber(1)
                                subThisPartObject.part.node4 = 0
                                subThisPartObject.part.offsetNodePositionFlag4 = True
                                portObject.part.nodePosition4 = subThisPartObject.part.nodePosition4
                                portObject.part.offsetNodePositionFlag4 = True
                                subThisPartObject.part.usedFlag = True
                                portFound = True
                                numberOfDevices += 1
                            End If
                        End If
                        '*** If too many ports display error message
                        If numberOfDevices > 4 Then
                            Beep()
                            Frmmain.MessageRichTextBox.Text = "You have selected too many Ports. There can be no more than four Ports in any Subcircuit."
                            errorFlag = True
                            Exit For
                        End If

                        If numberOfDevices = 4 Then
                            allPortsFound = True
                            Exit For
                        End If

                        '*** Now devices with ports connected to the subcircuit, have been amended to have their ports deleted
                        '*** Store away the changes
                        portObject.multipleDevice.partArray.Item(searchIndex) = If(containerPartObject.part.partType = Frmmain.Subcircuitt, containerPartObject, subThisPartObject)

                        If portFound = True Then
                            Exit For
                        End If

                    Next
                End If
                If allPortsFound = True Then Exit For
            Next

            If errorFlag = False Then
                '*** only save if number of ports is below 4

                '*** Save the outline of the subcircuit or device
                thisSubpartObject.part.numberOfPorts = 4
                thisSubpartObject.part.subNumberOfPorts = numberOfDevices
                thisSubpartObject.part.positionX = tlCorner.X
                thisSubpartObject.part.positionY = tlCorner.Y
                thisSubpartObject.part.offsetPosition = portObject.part.offsetPosition
                thisSubpartObject.part.width = tlCorner.Width
                thisSubpartObject.part.length = tlCorner.Height


                '*** set the nodes of the Outline to 0 incase there are no ports
                thisSubpartObject.part.node1 = 0
                thisSubpartObject.part.node2 = 0
                thisSubpartObject.part.node3 = 0
                thisSubpartObject.part.node4 = 0

                '*** Save copperpour data from port object into sub part object
                AppendPoints(thisSubpartObject.copperPour.copperArrayList, portObject.copperPour.copperArrayList)
                AppendPoints(thisSubpartObject.copperPour.boardArrayList, portObject.copperPour.boardArrayList)
                AppendParts(thisSubpartObject.copperPour.viasArraylist, portObject.copperPour.viasArraylist)

                thisSubpartObject.part.offsetNodePositionFlag1 = False
                thisSubpartObject.part.offsetNodePositionFlag2 = False
                thisSubpartObject.part.offsetNodePositionFlag3 = False
                thisSubpartObject.part.offsetNodePositionFlag4 = False

                '*** save part object to sub circuit part list
                numberOfDevices = 1
                For partIndex As Integer = 0 To portObject.multipleDevice.partArray.Count - 1
                    thisPartObject = portObject.multipleDevice.partArray.Item(partIndex)
                    If thisPartObject.part.partType <> Frmmain.Portt Then
                        subThisPartObject = New partObjectClass

                        subThisPartObject = thisPartObject.Clone

                        FillPartsRecursive(subThisPartObject, True)

                        subThisPartObject.part.offsetNodePositionFlag1 = False
                        subThisPartObject.part.offsetNodePositionFlag2 = False
                        subThisPartObject.part.offsetNodePositionFlag3 = False
                        subThisPartObject.part.offsetNodePositionFlag4 = False
                        subThisPartObject.part.subCircuitFlag = True

                        If (subThisPartObject.part.partType = Frmmain.Devicee And subThisPartObject.part.footPrintFlag) = False Then

                            If (thisPartObject.part.nodeConnectedToPort(1) > 0) Or (thisPartObject.part.nodeConnectedToPort(2) > 0) Or (thisPartObject.part.nodeConnectedToPort(3) > 0) Or (thisPartObject.part.nodeConnectedToPort(4) > 0) Then
                                '*** Connect the nodes the the ports
                                For nodeIndex As Integer = 1 To 4

                                    numberOfDevices += 1
                                    Select Case thisPartObject.part.nodeConnectedToPort(nodeIndex)
                                        Case 1
                                            subThisPartObject.part.node1 = 0
                                            subThisPartObject.part.offsetNodePositionFlag1 = True
                                            thisSubpartObject.part.offsetNodePositionFlag1 = True
                                        Case 2
                                            subThisPartObject.part.node2 = 0
                                            subThisPartObject.part.offsetNodePositionFlag2 = True
                                            thisSubpartObject.part.offsetNodePositionFlag2 = True
                                        Case 3
                                            subThisPartObject.part.node3 = 0
                                            subThisPartObject.part.offsetNodePositionFlag3 = True
                                            thisSubpartObject.part.offsetNodePositionFlag3 = True
                                        Case 4
                                            subThisPartObject.part.node4 = 0
                                            subThisPartObject.part.offsetNodePositionFlag4 = True
                                            thisSubpartObject.part.offsetNodePositionFlag4 = True
                                    End Select
                                Next
                            End If
                        End If
                        thisSubpartObject.multipleDevice.partArray.Add(subThisPartObject)

                    End If
                Next

                If useSParameters Then
                    noOfP = Frmmain.SParameterData.noOfPoints
                    noOfS = Frmmain.SParameterData.noOfSParameters
                Else
                    noOfP = Frmmain.FDTDSParameterData.noOfPoints
                    noOfS = Frmmain.FDTDSParameterData.noOfSParameters
                End If

                Dim sparameterDevice As New DeviceClass(noOfP, CInt(noOfS ^ 2))
                sparameterDevice.name = ""
                sparameterDevice.location = ""
                sparameterDevice.noOfNodes = thisSubpartObject.part.subNumberOfPorts
                ' The device exports and the Z and Y conversions read the port count from noOfPorts.
                sparameterDevice.noOfPorts = CType(sparameterDevice.noOfNodes, DeviceClass.NumberOfPorts)

                Dim p, s1, s2, index As Integer
                For p = 0 To noOfP
                    If useSParameters Then
                        sparameterDevice.sParameters(p, 0) = Frmmain.SParameterData.sParameters(p, 0, 0)
                    Else
                        sparameterDevice.sParameters(p, 0) = Frmmain.FDTDSParameterData.sParameters(p, 0, 0)
                    End If
                    ' Column 0 of a device row carries the frequency in its mag field, as a device file gives it.
                    sparameterDevice.sParameters(p, 0).mag = sparameterDevice.sParameters(p, 0).frequency

                    For s1 = 0 To noOfS - 1
                        For s2 = 0 To noOfS - 1
                            index = s1 * noOfS + s2 + 1
                            If useSParameters Then
                                sparameterDevice.sParameters(p, index) = Frmmain.SParameterData.sParameters(p, s1, s2)
                            Else
                                sparameterDevice.sParameters(p, index) = Frmmain.FDTDSParameterData.sParameters(p, s1, s2)
                            End If
                        Next
                    Next
                Next

                Dim indx As Integer = thisSubpartObject.multipleDevice.deviceArray.Add(sparameterDevice)

            End If

            thisPartObject = CloneDevice(thisSubpartObject)
            '*** add the part
            thisPartObject.part.partType = Frmmain.Subcircuitt
            thisPartObject.part.rotation = 3

            '*** Save copperpour to subcircuit board
            AppendPoints(thisPartObject.copperPour.copperArrayList, thisSubpartObject.copperPour.copperArrayList)
            AppendPoints(thisPartObject.copperPour.boardArrayList, thisSubpartObject.copperPour.boardArrayList)
            AppendParts(thisPartObject.copperPour.viasArraylist, thisSubpartObject.copperPour.viasArraylist)

            thisPartObject.part.saveAsDeviceFlag = True
            thisPartObject.part.rotation = 3
            thisPartObject.part.footPrintFlag = False
            thisPartObject.part.numberOfPorts = thisSubpartObject.part.subNumberOfPorts
            thisPartObject.part.subNumberOfPorts = numberOfDevices
            thisPartObject.part.positionX = tlCorner.X
            thisPartObject.part.positionY = tlCorner.Y
            thisPartObject.part.width = tlCorner.Width
            thisPartObject.part.length = tlCorner.Height
            thisPartObject.part.offsetPosition = thisSubpartObject.part.offsetPosition

            thisPartObject.part.node1 = nodeNum(0)
            thisPartObject.part.node2 = nodeNum(1)
            thisPartObject.part.node3 = nodeNum(2)
            thisPartObject.part.node4 = nodeNum(3)

            thisPartObject.part.portNumber(1) = portNum(0)
            thisPartObject.part.portNumber(2) = portNum(1)
            thisPartObject.part.portNumber(3) = portNum(2)
            thisPartObject.part.portNumber(4) = portNum(3)



            '*** Save the parts
            If useSParameters Then
                saveDialog.Title = "Save S-Parameter Data As Sub Circuit Device"
            Else
                saveDialog.Title = "Save FDTD S-Parameter Data As Sub Circuit Device"
            End If

            saveDialog.Title = "Save As Microwave Cad Sub Circuit"
            saveDialog.FileName = Frmmain.openSaveName


            If errorFlag = False AndAlso saveDialog.ShowDialog = DialogResult.OK Then
                '*** Save the file path and open file variables

                saveDialog.FileName = AppendIfMissing(saveDialog.FileName, ".CKT")

                Dim SaveFileStream As New System.IO.FileStream(saveDialog.FileName, IO.FileMode.Create,
                System.IO.FileAccess.Write)

                Dim oWrite As New System.IO.BinaryWriter(SaveFileStream)
                Try

                Dim tempSParameterData As New SParameterDataClass(0, 0)
                thisPartObject.part.fileName = GetLastSegment(saveDialog.FileName)
                thisPartObject.part.partType = Frmmain.Subcircuitt

                GerberWriter.SaveDeviceData(oWrite, thisPartObject, Frmmain.parts, tempSParameterData)


                Finally
                    oWrite.Close()
                    SaveFileStream.Close()
                End Try


            End If


        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Error in save sub circuit ", ex)
        End Try

    End Sub

    Public Sub FillBottomCopperPour()
        'This Sub Adds the Copper Pour to the bottom of the board
        Frmmain.copperPourBottom.firstMousePos.X = 0
        Frmmain.copperPourBottom.firstMousePos.Y = 0
        '*** now position the pour to around the inside of the board
        Frmmain.copperPourBottom.secondMousePos.X = Frmmain.circuitBoardWidth * 10.0F
        Frmmain.copperPourBottom.secondMousePos.Y = Frmmain.circuitBoardHeight * 10.0F
        Frmmain.containsCopperPourFlagBottom = True
        '*** set the size of the pour
        Frmmain.copperPourBottom.MoveSize()
        Frmmain.copperPourBottom.SavePour(-1)
        '*** reverse the pour so it aligns with the bottom layer drawings
        Frmmain.LayoutBoxMain.ReverseCopperPour(Frmmain.copperPourBottom, Frmmain.circuitBoardWidth)

    End Sub

    Public Sub ResetEditorState()
        'This Sub Resets various Flags and reinitialises some Variables
        Frmmain.copperPourBottom.emptyFlag = True

        Frmmain.copperPourTop.emptyFlag = True

        '*** Do not copy or cut anything 
        Frmmain.cutCopyFirstClick = False
        Frmmain.copyCut = Frmmain.CopyCutEnum.none

        Frmmain.copperPourFlagTop = False

        Frmmain.copperPourFlagBottom = False
        Frmmain.copperPour.mode = CopperPourClass.modeEnum.firstPosition

        '** Turn the cursor off
        Frmmain.LayoutBoxMain.picboxCursor = False
        Frmmain.cursorMode = Frmmain.cursorType.CursorOff


        '*** Show no part in phantom mode 
        Frmmain.currentpartObject = Frmmain.currentpartEmpty


        '*** Turn the line streching flag off
        Frmmain.lineStretchFlag = False

        '*** Don't show connected nodes
        Frmmain.showConnectedNodesFlag = False

        '*** Unselect any parts in the listbox
        Frmmain.partsListBox.SelectedIndex = -1

    End Sub
End Module
End Namespace
