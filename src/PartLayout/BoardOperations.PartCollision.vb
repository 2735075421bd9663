' Computes board-space rectangles for layout parts and uses them to find which part on the top
' component list lies under a mouse press, then sets that part up for dragging. HitTestBoard
' converts the mouse pixel position to a zero-size board rectangle and walks
' Frmmain.boardComponentsTop in order. For each part it gets a rectangle from GetPartBounds2 and
' passes it to CheckPartCollision, and the first hit ends the walk. CheckPartCollision marks the
' part and fills the part data window. On a first click it also releases the part's shared nodes,
' records the cursor offset in Frmmain.cursorOffset and turns on the drag cursor. All shared state
' lives in Frmmain fields, so results depend on partScale, zoom and the lists at call time, and
' Option Compare Text makes string comparisons with = in this file ignore case.
Option Compare Text

Imports Selrorio

Namespace PartLayout
Partial Module BoardOperations

#Region "Part boundary in the Layout Box"
    ''' <summary>
    ''' Returns the rectangle a part occupies in board units, chosen first by orientation, then by
    ''' part type and rotation. For most types the part position is the bottom-right corner, so X
    ''' and Y are the position minus the size. For example, a plain vertical part with width 2,
    ''' length 10 and partScale 5 gives a 10 by 50 box at (positionX - 10, positionY - 50).
    ''' Footprint parts also get their pad array center updated as a side effect.
    ''' </summary>
    Public Function GetPartBounds2(ByRef partObject As partObjectClass) As RectangleF

        ' Starts as an all-zero RectangleF. A type and rotation pair not matched below (for
        ' example a vertical radial stub at rotation 3) returns it unchanged. In the symbol cases
        ' the size is set but X and Y stay zero.
        Dim partBoundary As RectangleF

        If partObject.part.orientationVertical Then

            If partObject.part.partType = Frmmain.Radial_Stubb Then
                Select Case partObject.part.rotation
                    Case 1
                        ' Unlike width and length, the outer radius is divided by 1000 as well as
                        ' scaled, and the box is a square with side equal to one radius: radius
                        ' 2000 and partScale 5 give side 10.
                        partBoundary.Width = partObject.radialStub.OuterRadius * Frmmain.partScale / 1000
                        partBoundary.Height = partObject.radialStub.OuterRadius * Frmmain.partScale / 1000
                        ' Rotation 1 centers the box horizontally on the position and puts it
                        ' wholly above it, while rotation 5 puts it wholly below.
                        partBoundary.X = partObject.part.positionX - partBoundary.Width / 2
                        partBoundary.Y = partObject.part.positionY - partBoundary.Height
                    Case 5
                        partBoundary.Width = partObject.radialStub.OuterRadius * Frmmain.partScale / 1000
                        partBoundary.Height = partObject.radialStub.OuterRadius * Frmmain.partScale / 1000
                        partBoundary.X = partObject.part.positionX - partBoundary.Width / 2
                        partBoundary.Y = partObject.part.positionY
                End Select

            ElseIf PartPlacement.IsFootprintPart(partObject.part) Then
                ' The pad array center is derived from the returned box, so it is rewritten each
                ' time the bounds are taken.
                partBoundary = GetPadBounds(partObject)
                partObject.multipleDevice.padArray.centerPointString.X = partBoundary.X + partBoundary.Width / 2
                partObject.multipleDevice.padArray.centerPointString.Y = partBoundary.Y - partBoundary.Height / 2

            ElseIf partObject.part.partType = Frmmain.DiagonalMicrostriplinee Then
                ' Diagonal lines take their box from GetPartBounds, the same in both orientations.
                partBoundary = GetPartBounds(partObject)

            ElseIf partObject.part.partType = Frmmain.Microstripcoupledd Then
                ' Across the part the box spans two strip widths plus the gap; along it, the
                ' length. Width 1, separation 0.5, length 8 and scale 10 give 25 wide by 80 high.
                ' The horizontal case swaps these axes.
                partBoundary.Width = (2 * partObject.part.width + partObject.part.separation) * Frmmain.partScale
                partBoundary.Height = partObject.part.length * Frmmain.partScale
                partBoundary.X = partObject.part.positionX - partBoundary.Width
                partBoundary.Y = partObject.part.positionY - partBoundary.Height

            ElseIf partObject.part.partType = Frmmain.Closedd Or partObject.part.partType = Frmmain.Labell Or partObject.part.partType = Frmmain.Openn Or partObject.part.partType = Frmmain.Portt Then

                ' symbol size follows the zoom of the layout box
                Dim zoom As Single = Frmmain.LayoutBoxMain.zoom
                ' Subtracting two converted positions, rather than converting a single length,
                ' yields a board span instead of a board position, so the symbol size tracks the
                ' view zoom.
                partBoundary.Width = Frmmain.convertMouseToBoardPositionX(1 * zoom)
                partBoundary.Height = Frmmain.convertMouseToBoardPositionX(17 * zoom)
                partBoundary.Width = partBoundary.Height - partBoundary.Width
                ' This square base is reshaped per symbol below.
                partBoundary.Height = partBoundary.Width

                Select Case partObject.part.partType
                    Case Frmmain.Closedd
                        ' Vertical closed and open symbols become narrower and taller: a base of
                        ' 20 gives 15 by 25. When horizontal the factors swap, giving 25 by 15.
                        partBoundary.Width = partBoundary.Width * 0.75
                        partBoundary.Height = partBoundary.Height * 1.25
                        Select Case partObject.part.rotation
                            Case 1
                                partBoundary.X = partObject.part.positionX - partBoundary.Width
                                ' Rotation 1 puts three quarters of the height above the position
                                ' and rotation 5 only a quarter; both sit left of it.
                                partBoundary.Y = partObject.part.positionY - 0.75 * partBoundary.Height
                            Case 5
                                partBoundary.X = partObject.part.positionX - partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - 0.25 * partBoundary.Height
                        End Select

                    Case Frmmain.Openn
                        partBoundary.Width = partBoundary.Width * 0.75
                        partBoundary.Height = partBoundary.Height * 1.25
                        Select Case partObject.part.rotation
                            Case 1
                                partBoundary.X = partObject.part.positionX - partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - 0.75 * partBoundary.Height
                            Case 5
                                partBoundary.X = partObject.part.positionX - partBoundary.Width
                                ' At rotation 5 an open symbol sits fully above the position,
                                ' unlike the closed one.
                                partBoundary.Y = partObject.part.positionY - partBoundary.Height
                        End Select

                    Case Frmmain.Portt, Frmmain.Labell
                        ' Ports and labels stretch only the height, by half: a base of 20 gives 20
                        ' by 30.
                        partBoundary.Height = partBoundary.Height * 1.5
                        Select Case partObject.part.rotation
                            Case 1
                                partBoundary.X = partObject.part.positionX - partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - partBoundary.Height
                            Case 5
                                partBoundary.X = partObject.part.positionX - partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - 0.75 * partBoundary.Height
                        End Select
                End Select

            Else
                ' Default vertical case, with width across X and length along Y. Junctions and
                ' saved-device subcircuits have no vertical branch of their own and land here.
                partBoundary.Width = partObject.part.width * Frmmain.partScale
                partBoundary.Height = partObject.part.length * Frmmain.partScale
                partBoundary.X = partObject.part.positionX - partBoundary.Width
                partBoundary.Y = partObject.part.positionY - partBoundary.Height
            End If

        Else

            ' Horizontal radial stubs use rotations 3 and 7; rotations 1 and 5 fall through with
            ' an empty box.
            If partObject.part.partType = Frmmain.Radial_Stubb Then
                Select Case partObject.part.rotation
                    Case 3
                        partBoundary.Width = partObject.radialStub.OuterRadius * Frmmain.partScale / 1000
                        partBoundary.Height = partObject.radialStub.OuterRadius * Frmmain.partScale / 1000
                        ' Rotation 3 puts the box right of the position and rotation 7 left of it,
                        ' both centered vertically.
                        partBoundary.X = partObject.part.positionX
                        partBoundary.Y = partObject.part.positionY - partBoundary.Height / 2
                    Case 7
                        partBoundary.Width = partObject.radialStub.OuterRadius * Frmmain.partScale / 1000
                        partBoundary.Height = partObject.radialStub.OuterRadius * Frmmain.partScale / 1000
                        partBoundary.X = partObject.part.positionX - partBoundary.Width
                        partBoundary.Y = partObject.part.positionY - partBoundary.Height / 2
                End Select

            ElseIf PartPlacement.IsFootprintPart(partObject.part) Then
                partBoundary = GetPadBounds(partObject)
                partObject.multipleDevice.padArray.centerPointString.X = partBoundary.X + partBoundary.Width / 2
                partObject.multipleDevice.padArray.centerPointString.Y = partBoundary.Y - partBoundary.Height / 2

            ElseIf partObject.part.partType = Frmmain.DiagonalMicrostriplinee Then
                partBoundary = GetPartBounds(partObject)

            ElseIf partObject.part.partType = Frmmain.Microstripcoupledd Then
                partBoundary.Width = partObject.part.length * Frmmain.partScale
                partBoundary.Height = (2 * partObject.part.width + partObject.part.separation) * Frmmain.partScale
                partBoundary.X = partObject.part.positionX - partBoundary.Width
                partBoundary.Y = partObject.part.positionY - partBoundary.Height

            ElseIf partObject.part.partType = Frmmain.Junctionn Then
                ' A junction keeps width on X and length on Y even when horizontal, unlike the
                ' default branch below.
                partBoundary.Width = partObject.part.width * Frmmain.partScale
                partBoundary.Height = partObject.part.length * Frmmain.partScale
                partBoundary.X = partObject.part.positionX - partBoundary.Width
                partBoundary.Y = partObject.part.positionY - partBoundary.Height

            ElseIf partObject.part.partType = Frmmain.Subcircuitt And partObject.part.saveAsDeviceFlag Then
                partBoundary.Height = partObject.part.length * Frmmain.partScale
                partBoundary.Width = partObject.part.width * Frmmain.partScale
                ' A saved device subcircuit uses its position as the top-left corner, not the
                ' bottom-right.
                partBoundary.X = partObject.part.positionX
                partBoundary.Y = partObject.part.positionY

            ElseIf partObject.part.partType = Frmmain.Closedd Or partObject.part.partType = Frmmain.Labell Or partObject.part.partType = Frmmain.Openn Or partObject.part.partType = Frmmain.Portt Then

                ' symbol size follows the zoom of the layout box
                Dim zoom As Single = Frmmain.LayoutBoxMain.zoom
                partBoundary.Width = Frmmain.convertMouseToBoardPositionX(1 * zoom)
                partBoundary.Height = Frmmain.convertMouseToBoardPositionX(17 * zoom)
                partBoundary.Width = partBoundary.Height - partBoundary.Width
                partBoundary.Height = partBoundary.Width

                Select Case partObject.part.partType
                    Case Frmmain.Closedd
                        partBoundary.Width = partBoundary.Width * 1.25
                        partBoundary.Height = partBoundary.Height * 0.75
                        Select Case partObject.part.rotation
                            Case 3
                                ' For closed symbols, rotations 3 and 7 place the box the same
                                ' way, three quarters of its width left of the position.
                                partBoundary.X = partObject.part.positionX - 0.75 * partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - partBoundary.Height
                            Case 7
                                partBoundary.X = partObject.part.positionX - 0.75 * partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - partBoundary.Height
                        End Select

                    Case Frmmain.Openn
                        partBoundary.Width = partBoundary.Width * 1.25
                        partBoundary.Height = partBoundary.Height * 0.75
                        Select Case partObject.part.rotation
                            Case 3
                                partBoundary.X = partObject.part.positionX - partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - partBoundary.Height
                            Case 7
                                partBoundary.X = partObject.part.positionX - partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - partBoundary.Height
                        End Select

                    Case Frmmain.Portt, Frmmain.Labell
                        ' When horizontal, ports and labels stretch the width instead. Rotation 3
                        ' places three quarters of it left of the position and rotation 7 all of
                        ' it.
                        partBoundary.Width = partBoundary.Width * 1.5
                        Select Case partObject.part.rotation
                            Case 3
                                partBoundary.X = partObject.part.positionX - 0.75 * partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - partBoundary.Height
                            Case 7
                                partBoundary.X = partObject.part.positionX - partBoundary.Width
                                partBoundary.Y = partObject.part.positionY - partBoundary.Height
                        End Select
                End Select

            Else
                ' The default horizontal case swaps the vertical mapping: length runs along X and
                ' width along Y.
                partBoundary.Height = partObject.part.width * Frmmain.partScale
                partBoundary.Width = partObject.part.length * Frmmain.partScale
                partBoundary.X = partObject.part.positionX - partBoundary.Width
                partBoundary.Y = partObject.part.positionY - partBoundary.Height
            End If

        End If

        ' Only the footprint branches change the part object; the other branches only read it.
        Return partBoundary

    End Function
#End Region

#Region "Mouse Down Layout Box"
    ''' <summary>
    ''' Tests whether the mouse point hits part i and, on a hit, selects the part and prepares the
    ''' drag. count is i's index in Frmmain.boardComponentsTop and is used only to skip i when
    ''' searching for a via's twin. The result carries hitFlag and hitflag2, plus index for a via
    ''' pair; other fields keep their defaults.
    ''' </summary>
    Public Function CheckPartCollision(ByRef i As partObjectClass, ByVal mousePosition As RectangleF, ByRef partBoundary As RectangleF, ByRef findFirstFlag As Boolean, ByRef count As Integer) As Frmmain.doCollisionReturn


        Dim ii As partObjectClass = New partObjectClass
        Dim hitBoxFlag As Boolean = False
        Dim hitFlag As Boolean = False
        Dim hitFlag2 As Boolean = False
        Dim k As Integer


        ' if the device is cut it will mark the part as selected and record its offset from the orgin of the board
        If i.part.partType = Frmmain.Subcircuitt And i.part.saveAsDeviceFlag = False Then
            ' An unsaved multi-part device is tested through IsMouseOverPart, so the rectangle
            ' passed in is not used for it.
            hitBoxFlag = IsMouseOverPart(i, mousePosition)
        Else
            ' The mouse rectangle has zero size, so this is a point-in-box test.
            hitBoxFlag = Frmmain.LayoutBoxMain.mouseCollisionDetect(mousePosition, partBoundary)

        End If

        ' Without a hit nothing is changed and both returned flags stay False.
        If hitBoxFlag = True Then

            ' SetFlags
            hitFlag = True
            i.part.selectedpart = True
            ' Positions are captured before any move so the data window shows where the part was.
            ' For a cut device they are replaced below by the first member's position.
            Dim pastelocation As Single = i.part.positionX
            Dim pastelocationy As Single = i.part.positionY


            ' get the component data
            Frmmain.FillpartDataWindow(i, pastelocation, pastelocationy)

            ' if only the first click in the part
            If findFirstFlag = True Then
                'Cut the part from the top list
                ReleaseSharedNodes(Frmmain.boardComponentsTop, i)

                ' special case for a via as we are only selecting the top
                'layer of a via
                If i.part.partType = Frmmain.Viass Then

                    ' A via has a second entry with the same partNumber; the clicked entry, at count, is
                    ' passed over. After Exit For, k is the other entry's index and is returned as
                    ' index. Without a match, k ends at Count and index is not set.
                    For k = 0 To Frmmain.boardComponentsTop.Count - 1
                        ii = CType(Frmmain.boardComponentsTop(k), partObjectClass)
                        If i.part.partNumber = ii.part.partNumber AndAlso k <> count Then
                            hitFlag2 = True
                            Exit For
                        End If

                    Next


                    ' hitflag2 is set only here, and HitTestBoard keeps index only when it is
                    ' True.
                    If hitFlag2 Then
                        'Cut the part from the top list
                        ReleaseSharedNodes(Frmmain.boardComponentsTop, ii)
                        ' Assigning through the function name writes into the return value that
                        ' the With block below completes.
                        CheckPartCollision.index = k

                    End If

                End If

                ' save offset off first part cast if a multipart then the first part in the lit is used
                If i.part.partType = Frmmain.Subcircuitt And i.part.saveAsDeviceFlag = False Then

                Dim parti As partObjectClass
                ' The first member anchors the drag. An empty partArray would make Item(0) fail,
                ' so a cut device must hold at least one member.
                parti = CType(i.multipleDevice.partArray.Item(0), partObjectClass)

                ' We save the offset of the cursor, from the center of the component, in cursorOffset.X and cursorOffset.Y

                Frmmain.cursorOffset.X = parti.part.positionX - mousePosition.X
                ' The offset is measured from the first member, so the assignment below moves i
                ' onto that member's position. With the member at (50,30) and the mouse at
                ' (48,29), the offset is (2,1) and the new position is (50,30).
                Frmmain.cursorOffset.Y = parti.part.positionY - mousePosition.Y

                pastelocation = parti.part.positionX
                pastelocationy = parti.part.positionY
                ElseIf i.part.partType = Frmmain.Subcircuitt And i.part.saveAsDeviceFlag = True Then

                    ' We save the offset of the cursor, from the center of the component, in cursorOffset.X and cursorOffset.Y
                    Frmmain.cursorOffset.X = i.part.positionX - mousePosition.X
                    Frmmain.cursorOffset.Y = i.part.positionY - mousePosition.Y
                    pastelocation = i.part.positionX
                    pastelocationy = i.part.positionY
                    ' Clicking a saved device switches to paste mode and restarts the paste
                    ' counter.
                    Frmmain.copyCut = Frmmain.CopyCutEnum.paste
                    Frmmain.PasteCounter = 0
                    Frmmain.deviceSubCircuitFlag = True

                Else

                    ' We save the offset of the cursor, from the center of the component, in cursorOffset.X and cursorOffset.Y

                    Frmmain.cursorOffset.X = i.part.positionX - mousePosition.X
                    Frmmain.cursorOffset.Y = i.part.positionY - mousePosition.Y
                End If

                ' On a first click the part ends up deselected here, though the hit is still
                ' reported. Otherwise it stays selected from the hit step above.
                i.part.selectedpart = False

                ' Refills the data window with the paste location, which for a cut device is now
                ' the first member's position.
                Frmmain.FillpartDataWindow(i, pastelocation, pastelocationy)

                ' set up cursor position for dragging the component to its new posistion
                ' set up the new posistion
                i.part.positionX = mousePosition.X + Frmmain.cursorOffset.X
                ' For ordinary parts, mouse + (position - mouse) gives back the same position;
                ' only cut devices actually move.
                i.part.positionY = mousePosition.Y + Frmmain.cursorOffset.Y
                ' enable the curson to drag the component
                Frmmain.LayoutBoxMain.picboxCursor = True
                ' Together these two settings hand the part to the drag cursor.
                Frmmain.cursorMode = Frmmain.cursorType.CursorOn
            Else
                ' Clicks that are not the first reset the offset so no earlier offset carries
                ' over.
                Frmmain.cursorOffset.X = 0
                Frmmain.cursorOffset.Y = 0
            End If


        End If

        ' Both flags are always written, so the result reflects this call alone.
        With CheckPartCollision
            ' return status
            .hitFlag = hitFlag
            .hitflag2 = hitFlag2
        End With


    End Function


    ''' <summary>
    ''' Finds the first part in Frmmain.boardComponentsTop under the mouse press e. count is the hit
    ''' part's index or -1, index is the via twin's index or -1, and the flags come from the last
    ''' CheckPartCollision call. An empty list returns a default result with count and index both
    ''' set to -1.
    ''' </summary>
    Public Function HitTestBoard(ByRef e As System.Windows.Forms.MouseEventArgs, ByRef findFirstFlag As Boolean) As Frmmain.doCollisionReturn


        Dim i As partObjectClass = New partObjectClass
        Dim ii As partObjectClass
        Dim mousepositionrectangle As RectangleF
        Dim hitBoxRectangle As RectangleF
        Dim x1 As Frmmain.doCollisionReturn
        Dim j As Integer

        ' The raw pixel position is stored on the layout box before it is converted.
        Frmmain.LayoutBoxMain.mouseXPos = e.X

        Frmmain.LayoutBoxMain.mouseYPos = e.Y


        mousepositionrectangle.X = Frmmain.convertMouseToBoardPositionX(e.X)
        mousepositionrectangle.Y = Frmmain.convertMouseToBoardPositionY(e.Y)
        ' Zero width and height make the mouse a single point in board units.
        mousepositionrectangle.Width = 0
        mousepositionrectangle.Height = 0


        ' check for collision of component
        ClearPartSelection(Frmmain.boardComponentsTop)
        ' Selections are cleared first so only the part hit in this pass stays marked. Because the
        ' walk runs in list order, the earliest listed part wins when parts overlap.
        For j = 0 To Frmmain.boardComponentsTop.Count - 1
            i = CType(Frmmain.boardComponentsTop(j), partObjectClass)

            ' if the device is cut it will mark the part as selected and record its offset from the orgin of the board
            If i.part.partType = Frmmain.Subcircuitt And i.part.saveAsDeviceFlag = False Then
                ' Bounds are computed for a cut device too, though CheckPartCollision tests it
                ' with IsMouseOverPart instead.
                hitBoxRectangle = GetPartBounds2(i)
                x1 = CheckPartCollision(i, mousepositionrectangle, hitBoxRectangle, findFirstFlag, j)

                If x1.hitFlag Then
                    'set the rest of the components in the device to selected
                    For k As Integer = 0 To i.multipleDevice.partArray.Count - 1

                        ' Each member is marked selected and written back into partArray.
                        ii = CType(i.multipleDevice.partArray.Item(k), partObjectClass)
                        ii.part.selectedpart = True

                        i.multipleDevice.partArray.Item(k) = ii
                    Next
                    Frmmain.currentpartObject = i
                    ' A hit on a cut device switches to paste mode and resets the counter.
                    Frmmain.copyCut = Frmmain.CopyCutEnum.paste
                    Frmmain.PasteCounter = 0
                    Exit For
                End If
                If Not x1.hitFlag Then
                    ' On a miss the part is stored back at index j.
                    Frmmain.boardComponentsTop(j) = i
                End If
            Else

                hitBoxRectangle = GetPartBounds2(i)

                x1 = CheckPartCollision(i, mousepositionrectangle, hitBoxRectangle, findFirstFlag, j)

                ' Here the loop ends only on a first click; any other hit is caught by the check
                ' further down.
                If x1.hitFlag And findFirstFlag = True Then
                    Frmmain.currentpartObject = i
                    ' record the port index number so the first click
                    ' can be highlighted to the user
                    For L As Integer = 0 To 4
                        ' Copies the five port numbers, indices 0 to 4, onto the current part
                        ' object.
                        Frmmain.currentpartObject.part.portNumber(L) = i.part.portNumber(L)

                    Next

                    Exit For
                End If

            End If
            ' Ends the walk on any hit not already exited above.
            If x1.hitFlag = True Then
                Exit For

            End If
        Next

        ' return some data
        x1.count = j  'used to store while loop counter
        ' If the loop finishes without a hit, j equals Count, so count is set to -1 to mean no
        ' hit. On a hit j is that part's index; for example, the third part gives 2.
        If x1.hitFlag = False Then
            x1.count = -1

        End If


        ' index is kept only when a via twin was found; otherwise it is reported as -1.
        If x1.hitflag2 = True Then
        Else : x1.index = -1

        End If

        Return x1

    End Function


#End Region

End Module
End Namespace
