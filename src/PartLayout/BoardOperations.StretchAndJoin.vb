' Handles mouse editing of board parts: stretching a microstrip line by dragging one of its end
' nodes, joining two part nodes under one node number, resizing a line from its electrical length,
' and computing bounding rectangles for pads and parts. Hit testing in DetectStretchNode and
' JoinNearbyNodes compares a zero-size rectangle at the cursor with a 10-by-10 box centred on each
' node's screen position, found through Frmmain.LayoutBoxMain. DetectStretchNode records the
' picked part index and port in MainForm fields. StretchLineToMouse does nothing unless that pick
' flag and Frmmain.lineStretchFlag are both set. Joining needs ToggleJoinNodesMode to turn join
' mode on, then two JoinNearbyNodes calls, with the first pick held in statics between them.
Option Compare Text

Imports Selrorio

Namespace PartLayout
Partial Module BoardOperations
    ''' <summary>
    ''' Moves the picked end of a microstrip line to the cursor, then recomputes length, electrical
    ''' angle and list text. Node 1 is the end at position minus length, and node 2 the end at the
    ''' position itself, so dragging node 2 moves the part's position. Board units are 10000 per
    ''' length unit: with positionY 50000 and the cursor at board Y 30000, node 1 gives length
    ''' (50000-30000)/10000 = 2 and nodePosition1.Y 30000.
    ''' </summary>
    Public Sub StretchLineToMouse(ByVal mouseX As Integer, ByVal mouseY As Integer, ByVal partIndex As Integer, ByVal nodeIndex As Integer)

        If Frmmain.lineStretchFlag And MainForm.lineStretchNodeFlag Then
            Dim newPosition As New PointF
            Dim existing As New PointF

            Dim part As partObjectClass = Frmmain.boardComponentsTop(partIndex)
            newPosition.X = MainForm.convertMouseToBoardPositionX(mouseX)
            newPosition.Y = MainForm.convertMouseToBoardPositionY(mouseY)

            If part.part.partType = Frmmain.Microstriplinee Then ' stretch microstripline
                If part.part.orientationVertical Then ' vertical line
                    Select Case nodeIndex
                        Case = 1 ' stretch bottom of shape
                            part.part.length = (part.part.positionY - newPosition.Y) / 10000
                            part.part.nodePosition1.Y = part.part.positionY - (part.part.length * 10000)
                        Case = 2 'stretch top of shape
                            ' Finds the board Y of the fixed node 1 end through screen space: the
                            ' length, scaled by partScale/10 and yScale, is taken off the screen
                            ' position and converted back, so the new length is measured from that
                            ' end to the cursor.
                            existing.Y = MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(part.part.positionY) - (part.part.length * Frmmain.partScale / 10) / Frmmain.yScale)
                            part.part.length = (newPosition.Y - existing.Y) / 10000
                            part.part.positionY = newPosition.Y
                            part.part.nodePosition2.Y = part.part.positionY
                    End Select
                Else 'horizontal line
                    Select Case nodeIndex
                        Case = 1 ' stretch right of shape
                            part.part.length = (part.part.positionX - newPosition.X) / 10000
                            part.part.nodePosition1.X = part.part.positionX - (part.part.length * 10000)
                        Case = 2 'stretch left of shape
                            existing.X = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(part.part.positionX) - (part.part.length * Frmmain.partScale / 10) / Frmmain.xScale)
                            part.part.length = (newPosition.X - existing.X) / 10000
                            part.part.positionX = newPosition.X
                            part.part.nodePosition2.X = part.part.positionX
                    End Select
                End If
            End If
            ' The electrical length in degrees is recomputed for any part that reaches here, even
            ' one that is not a microstrip line. For length 0.01, frequency 1e9 and Ereff 4 it
            ' gives 0.01 × 360 × 1e9 × 2 / 299792448, about 24.02.
            part.part.theta = part.part.length * (360 * part.part.designFrequency * Math.Sqrt(part.part.Ereff)) / 299792448
            ' Finds the part's row by prefix match on its type number plus a resource string, then
            ' rewrites the whole row. Each value is rounded to two decimals by CInt(100 × v) /
            ' 100, and width and length are first multiplied by 1000. If no row matches,
            ' FindString returns -1 and the Items assignment throws.
            Dim itemIndex As Integer = MainForm.partsListBox.FindString(part.part.partTypeNumber & ResourceStrings.GetString(54049))
            MainForm.partsListBox.Items(itemIndex) = part.part.partTypeNumber & ResourceStrings.GetString(20985) & part.part.descriptionString & ResourceStrings.GetString(7947) & CInt(100 * part.part.Zo) / 100 & ResourceStrings.GetString(21000) & CInt(100 * part.part.theta) / 100 & ResourceStrings.GetString(21013) & CInt(100 * part.part.width * 1000) / 100 & ResourceStrings.GetString(21024) & CInt(100 * part.part.length * 1000) / 100 & ResourceStrings.GetString(21083)

            ' The edited copy is written back to both the top-side component list and the parts
            ' array, the latter indexed by partTypeNumber - 1.
            Frmmain.boardComponentsTop(partIndex) = part
            Frmmain.parts(part.part.partTypeNumber - 1) = part
        End If
    End Sub

    ''' <summary>
    ''' Toggles a stretch pick. When no node is held, it searches microstrip lines in list order for
    ''' a node under pos, which is in screen coordinates, and records the first match. When a node
    ''' is held, the call releases it.
    ''' </summary>
    Public Sub DetectStretchNode(ByVal pos As PointF, ByRef partsList As ArrayList)
        Dim copyPart As New partObjectClass
        Dim copiedPart As Integer
        Dim nodeNumber As Integer
        Dim cursorRectangle As New RectangleF
        Dim nodeRectangle As New RectangleF
        ' Indexed 1 to 4 by port number; element 0 is unused.
        Dim node(4) As PointF

        If MainForm.lineStretchNodeFlag = False Then
            Dim nodeSelected As Boolean = False
            cursorRectangle.Width = 10
            cursorRectangle.Height = 10

            ' cursor moving between regions, check if on a part node
            nodeRectangle.Width = 0
            nodeRectangle.Height = 0
            ' The zero-size rectangle at the cursor acts as the point tested against each node's
            ' box.
            nodeRectangle.X = pos.X
            nodeRectangle.Y = pos.Y
            For nodeNumber = 0 To partsList.Count - 1 ' check if mouse over nodes

                copyPart = partsList(nodeNumber)
                If copyPart.part.partType = Frmmain.Microstriplinee Then
                    node(1) = copyPart.part.nodePosition1
                    node(2) = copyPart.part.nodePosition2
                    node(3) = copyPart.part.nodePosition3
                    node(4) = copyPart.part.nodePosition4
                    For copiedPart = 1 To copyPart.part.numberOfPorts
                        ' The box is centred on the node's screen position, so the cursor must be
                        ' within 5 pixels of it on each axis.
                        cursorRectangle.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(node(copiedPart).X) - 5
                        cursorRectangle.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(node(copiedPart).Y) - 5

                        If Frmmain.LayoutBoxMain.mouseCollisionDetect(cursorRectangle, nodeRectangle) Then
                            MainForm.lineStretchNodeFlag = True
                            ' lineStretchIndex is the position in partsList and lineStretchNode
                            ' the port number; both keep their values until another node is
                            ' picked.
                            MainForm.lineStretchIndex = nodeNumber
                            MainForm.lineStretchNode = copiedPart
                            nodeSelected = True
                            Exit For
                        End If
                    Next
                    ' The inner Exit For only leaves the port loop, so this line ends the scan of
                    ' later parts.
                    If nodeSelected Then Exit For
                End If
            Next
        Else
            ' A call while a node is held ends the drag and resets the current part object to the
            ' empty part.
            MainForm.lineStretchNodeFlag = False
            Frmmain.currentpartObject = Frmmain.currentpartEmpty
        End If


    End Sub


    ''' <summary>
    ''' Switches the picture box between join-nodes mode and no mode. The mode is saved around
    ''' ResetEditorState, so the test below still sees the mode from before the reset.
    ''' </summary>
    Public Sub ToggleJoinNodesMode()
        Dim mode As Frmmain.PictureBoxMode

        mode = Frmmain.PictureBox1mode
        ResetEditorState()
        Frmmain.PictureBox1mode = mode

        ' The trailing = True compares the Boolean result of the mode test again, so this is the
        ' same as testing the mode for joinNodesFlag.
        If Frmmain.PictureBox1mode = Frmmain.PictureBoxMode.joinNodesFlag = True Then
            Frmmain.PictureBox1mode = Frmmain.PictureBoxMode.none

            Frmmain.showConnectedNodesFlag = False
        Else
            Frmmain.PictureBox1mode = Frmmain.PictureBoxMode.joinNodesFlag
            _hasCachedPart = True

            Frmmain.showConnectedNodesFlag = True
        End If

        If Frmmain.PictureBox1mode = Frmmain.PictureBoxMode.joinNodesFlag Then
            MainForm.ReadyToolStripStatusLabel.Text = ResourceStrings.GetString(43782)
        Else
            MainForm.ReadyToolStripStatusLabel.Text = ResourceStrings.GetString(29027)
        End If
        MainForm.PictureBox1.Refresh()
    End Sub

    ' True means no node is held yet; entering join mode sets it, so a pick made before join
    ' mode was left is dropped.
    Private _hasCachedPart As Boolean = True

    ''' <summary>
    ''' Joins two part nodes over two calls while join mode is on. The first call that finds a node
    ''' under pos keeps a clone of its part, plus its port and list index, in statics. The next call
    ''' that finds a different node gives both ports one new node number, stores both parts back
    ''' into partsList and leaves join mode.
    ''' </summary>
    Public Sub JoinNearbyNodes(ByVal pos As PointF, ByRef partsList As ArrayList)
        ' These statics keep the first picked node across calls, so a join takes two calls.

        Static _cachedPart As partObjectClass
        Static _cachedTotal As Integer
        Static _cachedCount As Integer
        Dim copyPart As New partObjectClass
        Dim newPart As New partObjectClass
        Dim copiedPart As Integer
        Dim nodeNumber As Integer
        Dim cursorRectangle As New RectangleF
        Dim nodeRectangle As New RectangleF
        Dim node(4) As PointF
        Dim selected As Boolean

        ' With nothing held, the statics are reset. A held port of -1 never equals a port from 1
        ' upward, so the skip test below excludes no node.
        If _hasCachedPart Then
            _cachedPart = newPart
            _cachedCount = -1
            _cachedPart.part.partNumber = -1
        End If
        selected = False

        cursorRectangle.Width = 10
        cursorRectangle.Height = 10

        nodeRectangle.Width = 0
        nodeRectangle.Height = 0
        nodeRectangle.X = pos.X
        nodeRectangle.Y = pos.Y
        For nodeNumber = 0 To partsList.Count - 1 ' check if mouse over nodes
            copyPart = partsList(nodeNumber)
            node(1) = copyPart.part.nodePosition1 ' collect the co-ordinates of each node on a device
            node(2) = copyPart.part.nodePosition2
            node(3) = copyPart.part.nodePosition3
            node(4) = copyPart.part.nodePosition4
            For copiedPart = 1 To copyPart.part.numberOfPorts ' check each node to see if mouse is over node
                ' Skips the node already held, matched by part number and port, so clicking the
                ' first node again cannot pair it with itself.
                If Not (copyPart.part.partNumber = _cachedPart.part.partNumber And copiedPart = _cachedCount) Then
                    cursorRectangle.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(node(copiedPart).X) - 5
                    cursorRectangle.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(node(copiedPart).Y) - 5

                    If Frmmain.LayoutBoxMain.mouseCollisionDetect(cursorRectangle, nodeRectangle) Then ' the mouse is over a node
                        If _hasCachedPart Then
                            _hasCachedPart = False
                            _cachedPart = copyPart.Clone
                            FillPartsRecursive(_cachedPart, True)
                            _cachedCount = copiedPart ' node selected
                            _cachedTotal = nodeNumber ' the device with the selected node
                            ' Only the port loop is left and selected stays False, so later parts
                            ' are still scanned. A node of another part at the same cursor
                            ' position then completes the join in this same call.
                            Exit For '  exit the loop, the selected node has been found
                        Else
                            ' The mode is joinNodesFlag here, so this call turns join mode off and
                            ' hides connected nodes.
                            ToggleJoinNodesMode()
                            selected = True
                            Exit For
                        End If
                    End If
                End If
            Next
            If selected Then Exit For
        Next

        If selected Then ' if node selected/re-selected/found then attaching it to proper node of component
            ' Both ports get the value found in Frmmain.nodeNumber after AllocateNodeNumber, so
            ' they share one node. copiedPart and nodeNumber still point at the second pick
            ' because the loops were left by Exit For.
            Call PartPlacement.AllocateNodeNumber()
            Select Case _cachedCount
                Case 1 : _cachedPart.part.node1 = Frmmain.nodeNumber
                Case 2 : _cachedPart.part.node2 = Frmmain.nodeNumber
                Case 3 : _cachedPart.part.node3 = Frmmain.nodeNumber
                Case 4 : _cachedPart.part.node4 = Frmmain.nodeNumber
            End Select
            Select Case copiedPart
                Case 1 : copyPart.part.node1 = Frmmain.nodeNumber
                Case 2 : copyPart.part.node2 = Frmmain.nodeNumber
                Case 3 : copyPart.part.node3 = Frmmain.nodeNumber
                Case 4 : copyPart.part.node4 = Frmmain.nodeNumber
            End Select
            ' The held clone replaces the first part at its saved list index. Setting the flag
            ' afterwards makes the next call start a new pair.
            partsList(_cachedTotal) = _cachedPart
            partsList(nodeNumber) = copyPart
            _hasCachedPart = True
        End If

    End Sub


    ''' <summary>
    ''' Sets a line's length from an electrical angle in degrees, the inverse of the theta formula
    ''' in StretchLineToMouse. For 90 degrees, 1e9 and Ereff 4, tempLength = 299792448 × 90 / (360 ×
    ''' 1e9 × 2), about 0.0375. Vertical lines and lines with both nodes non-zero are left as they
    ''' are, and node positions are not updated here.
    ''' </summary>
    Public Sub UpdateLengthFromWavelength(ByRef part As partClass, ByVal thetaDegrees As Single, ByVal frequency As Single)
        'multiple device that open end needs to change
        Dim tempLength As Single

        tempLength = (299792448 * thetaDegrees) / (360 * frequency * Math.Sqrt(part.Ereff)) ' used to shift open circuit node
        ' A node number of 0 marks an open end; only horizontal lines are resized, and a line with
        ' both nodes connected keeps its length. Node 2 sits at positionX and node 1 a length to
        ' its left, so the connected end stays where it is.
        If part.node2 = 0 Then ' shift over second node if open circuited
            If part.orientationVertical = False Then
                ' positionX has to move before length is overwritten, because the shift uses the
                ' old length minus the new one, scaled through partScale and xScale as in the drag
                ' code.
                part.positionX = MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(part.positionX) - (((part.length) - tempLength) * Frmmain.partScale / 10) / Frmmain.xScale)
                part.length = tempLength
            End If
        ElseIf part.node1 = 0 Then
            If part.orientationVertical = False Then
                part.length = tempLength
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns a rectangle around all pads of a multiple device. Despite their names, max collects
    ''' the smallest pad X and Y, and min the largest far edge, which is X or Y plus ten times the
    ''' pad's width or height. Both start from the board coordinates of the picture box edges. With
    ''' no pads the result comes from those edges alone: X at the right edge, and width the left
    ''' edge minus the right edge.
    ''' </summary>
    Public Function GetPadBounds(ByRef device As partObjectClass) As RectangleF
        'function to work out the maximum and minimum values of the pad and place the results in a rectangle

        Dim max As New PointF
        max.X = MainForm.convertMouseToBoardPositionX(MainForm.PictureBox1.Width)

        Dim min As New PointF
        min.X = MainForm.convertMouseToBoardPositionX(0)
        min.Y = MainForm.convertMouseToBoardPositionY(0)
        max.Y = MainForm.convertMouseToBoardPositionY(MainForm.PictureBox1.Height)
        Dim padbox As New RectangleF
        For Each pads As PadClass In device.multipleDevice.padArray.padArrayList
            ' padbox serves here only as scratch for the pad's far edges; it becomes the result
            ' after the loop.
            padbox.Width = (pads.rectangle.X) + (pads.rectangle.Width * 10)
            padbox.Height = (pads.rectangle.Y) + (pads.rectangle.Height * 10)
            If pads.rectangle.X < max.X Then max.X = pads.rectangle.X
            If padbox.Width > min.X Then
                min.X = padbox.Width
            End If
            If pads.rectangle.Y < max.Y Then max.Y = pads.rectangle.Y
            If padbox.Height > min.Y Then
                min.Y = padbox.Height
            End If
        Next

        padbox.Width = min.X - max.X
        padbox.Height = min.Y - max.Y
        padbox.X = max.X
        padbox.Y = max.Y
        Return padbox
    End Function

    ''' <summary>
    ''' Returns the axis-aligned box around the four corner points, each an offset from the part's
    ''' position. Width and Height first hold the largest X and Y, then become spans. For position
    ''' (100, 200) with offsets (0,0), (10,0), (10,5) and (0,5), the result is X 100, Y 200, Width
    ''' 10, Height 5.
    ''' </summary>
    Public Function GetPartBounds(ByRef device As partObjectClass) As RectangleF
        Dim cornerOffsets(3) As PointF
        Dim result As RectangleF
        cornerOffsets(0).X = (device.part.positionX + device.part.point1.X)
        cornerOffsets(0).Y = (device.part.positionY + device.part.point1.Y)

        cornerOffsets(1).X = (device.part.positionX + device.part.point2.X)
        cornerOffsets(1).Y = (device.part.positionY + device.part.point2.Y)

        cornerOffsets(2).X = (device.part.positionX + device.part.point3.X)
        cornerOffsets(2).Y = (device.part.positionY + device.part.point3.Y)

        cornerOffsets(3).X = (device.part.positionX + device.part.point4.X)
        cornerOffsets(3).Y = (device.part.positionY + device.part.point4.Y)

        result.X = Math.Min(cornerOffsets(0).X, cornerOffsets(1).X) ' find the smallest x
        result.X = Math.Min(result.X, cornerOffsets(2).X)
        result.X = Math.Min(result.X, cornerOffsets(3).X)


        result.Y = Math.Min(cornerOffsets(0).Y, cornerOffsets(1).Y) ' find the smallest y
        result.Y = Math.Min(result.Y, cornerOffsets(2).Y)
        result.Y = Math.Min(result.Y, cornerOffsets(3).Y)

        result.Width = Math.Max(cornerOffsets(0).X, cornerOffsets(1).X) ' find the maximum co-ordinates
        result.Width = Math.Max(result.Width, cornerOffsets(2).X)
        result.Width = Math.Max(result.Width, cornerOffsets(3).X)

        result.Height = Math.Max(cornerOffsets(0).Y, cornerOffsets(1).Y)
        result.Height = Math.Max(result.Height, cornerOffsets(2).Y)
        result.Height = Math.Max(result.Height, cornerOffsets(3).Y)

        result.Width = Math.Abs(result.X - result.Width)
        result.Height = Math.Abs(result.Y - result.Height)

        Return result
    End Function

End Module
End Namespace
