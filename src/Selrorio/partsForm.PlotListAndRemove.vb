' Handles parts on the parts form: geometry helpers for diagonal microstrip and taper parts, the
' coloured S-parameter check list, HSI-to-RGB colour conversion, and the Remove button and
' part-list selection handlers. Removing a port shrinks portNodeData and portArrayList and resizes
' both S-parameter data sets. It then rebuilds the check list through FillThePlotArrayList, which
' colours each entry with GetColour as the shared Hue field steps along. Both handlers read the
' part number from the front of the list text, up to a separator character taken from a resource
' string. They also act on partsListBox and MainForm.partsListBox by the same index, so the two
' lists must keep the same order. Option Compare Text makes the string comparisons and InStr
' searches here case-insensitive.
Option Compare Text

Imports PartLayout

Namespace Selrorio
Partial Public Class partsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the two offset nodes to the midpoints of edges point1–point2 and point3–point4, and the
    ''' X test decides which node gets which. Example: point1 (0,0), point2 (0,10), point3 (100,10),
    ''' point4 (100,0) gives node 1 at (0,5) and node 2 at (100,5). With the X values mirrored
    ''' (point1 at 100, point4 at 0), the nodes swap, so node 1 still lands on the left end.
    ''' </summary>
    Public Sub DiagonalMicrostriplineOffset(ByRef currentpart As partObjectClass)

        If currentpart.part.point1.X < currentpart.part.point4.X Then
            currentpart.part.offsetNodePosition1.X = currentpart.part.point1.X + (currentpart.part.point2.X - currentpart.part.point1.X) / 2
            currentpart.part.offsetNodePosition1.Y = currentpart.part.point1.Y + (currentpart.part.point2.Y - currentpart.part.point1.Y) / 2
            currentpart.part.offsetNodePosition2.X = currentpart.part.point3.X + (currentpart.part.point4.X - currentpart.part.point3.X) / 2
            currentpart.part.offsetNodePosition2.Y = currentpart.part.point3.Y + (currentpart.part.point4.Y - currentpart.part.point3.Y) / 2
        Else
            currentpart.part.offsetNodePosition2.X = currentpart.part.point1.X + (currentpart.part.point2.X - currentpart.part.point1.X) / 2
            currentpart.part.offsetNodePosition2.Y = currentpart.part.point1.Y + (currentpart.part.point2.Y - currentpart.part.point1.Y) / 2
            currentpart.part.offsetNodePosition1.X = currentpart.part.point3.X + (currentpart.part.point4.X - currentpart.part.point3.X) / 2
            currentpart.part.offsetNodePosition1.Y = currentpart.part.point3.Y + (currentpart.part.point4.Y - currentpart.part.point3.Y) / 2
        End If

    End Sub

    ''' <summary>
    ''' Moves the part's origin to point2. Points 1, 3 and 4 become offsets from point2, point2's
    ''' old coordinates go into positionX/positionY, and point2 becomes (0,0). Example: point2
    ''' (50,20) and point1 (60,25) give point1 (10,5) and position (50,20).
    ''' </summary>
    Public Sub NormaliseDiagonalTaperLine(ByRef currentPart As partObjectClass)

        currentPart.part.point1.X = currentPart.part.point1.X - currentPart.part.point2.X
        currentPart.part.point1.Y = currentPart.part.point1.Y - currentPart.part.point2.Y

        currentPart.part.point3.X = currentPart.part.point3.X - currentPart.part.point2.X
        currentPart.part.point3.Y = currentPart.part.point3.Y - currentPart.part.point2.Y

        currentPart.part.point4.X = currentPart.part.point4.X - currentPart.part.point2.X
        currentPart.part.point4.Y = currentPart.part.point4.Y - currentPart.part.point2.Y

        currentPart.part.positionX = currentPart.part.point2.X
        currentPart.part.positionY = currentPart.part.point2.Y

        ' point2 is zeroed only after the other points are shifted, because each subtraction above
        ' reads its original value; zeroing it first would leave them unchanged.
        currentPart.part.point2.X = 0
        currentPart.part.point2.Y = 0

    End Sub
    ''' <summary>
    ''' Rebuilds ColouredCheckListBox with one entry per ordered port pair, so n ports give n²
    ''' entries (S11, S12, S21, S22 for ports 1 and 2), filling sNames, S1X and SX2 as it goes.
    ''' </summary>
    Public Sub FillThePlotArrayList(ByRef sParameterData As SParameterDataClass, ByRef portNodeData As ArrayList)
        Dim i, j, total, no_ports As Integer
        Dim portNode1, portNode2 As PortNode
        Dim emptyPortNumbers As PortNumbers1
        Dim data1 As New ListItemData
        Dim sizeDependent As New Size
        Try
            ReDim portNumbers(sParameterData.noOfSParameters - 1)
            ' The port count comes from portArrayList, but nodes are read from portNodeData by
            ' index, so portNodeData must hold at least that many; otherwise the index or cast
            ' throws and the catch shows the error.
            no_ports = portArrayList.Count

            portNumbersArrayList.Clear()

            ' One font-height row per S-parameter: 3 ports and a font height of 15 give 9 × 15 =
            ' 135 pixels.
            sizeDependent.Height = CInt((no_ports ^ 2) * checkListPictureBoxFontHeight)
            MainForm.CheckListPictureBoxExpand(sizeDependent)

            With ColouredCheckListBox
                .Clear()
                ' total is the 1-based position of each entry, counted in row order with j outer
                ' and i inner.
                total = 1
                ' Resetting these form fields makes the first entry always hue 0, whatever a
                ' previous build left in Hue.
                Hue = 0
                saturation = 0.5
                intensity = 0.5

                For j = 0 To no_ports - 1
                    For i = 0 To no_ports - 1
                        Dim blackBrush As New SolidBrush(Color.Black)
                        Dim colour As New Col
                        Dim c As New Color
                        Dim plotPen As New Pen(Brushes.White, 2)
                        colour = GetColour(Hue, intensity, saturation)
                        c = Color.FromArgb(255, colour.R, colour.G, colour.B)
                        plotPen.Color = c
                        MainForm.plotBrush.Add(plotPen.Brush)

                        portNode1 = CType(portNodeData(j), PortNode)
                        portNode2 = CType(portNodeData(i), PortNode)

                        ' "S" plus the row and column port numbers, so ports 1 and 2 give "S12";
                        ' listViewDisplayedPort turns the same concatenation into the integer 12.
                        sParameterData.sNames(j, i) = "S" + CStr(portNode1.portNo) + CStr(portNode2.portNo)
                        data1.text = sParameterData.sNames(j, i)
                        data1.Port1Number = portNode1.portNo
                        data1.Port2Number = portNode2.portNo
                        data1.brush = plotPen.Brush
                        data1.listViewS1 = portNode1.portNo
                        data1.listViewS2 = portNode2.portNo
                        data1.listViewPosition = total
                        data1.listViewDisplayedPort = CInt(CStr(portNode1.portNo) + CStr(portNode2.portNo))
                        ' S1X is indexed by row and SX2 by column, so each ends up holding the
                        ' port number for that position.
                        sParameterData.S1X(j) = portNode1.portNo
                        sParameterData.SX2(i) = portNode2.portNo

                        ColouredCheckListBox.Add(data1)
                        plotPen.Dispose()
                        blackBrush.Dispose()


                        total = total + 1
                        ' One placeholder per entry keeps portNumbersArrayList the same length as
                        ' the check list.
                        portNumbersArrayList.Add(emptyPortNumbers)
                        ' Steps 55 degrees per entry and wraps past 360, so 330 becomes 385 and
                        ' then 25. A value of exactly 360 is not wrapped and is passed on as is.
                        Hue = Hue + 55
                        If Hue > 360 Then Hue = Hue - 360

                    Next
                Next
            End With

            MainForm.CheckListPictureBox.Refresh()


        Catch e As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74791), e)
        End Try
    End Sub

    ''' <summary>
    ''' Converts hue in degrees, intensity and saturation to RGB one 120-degree sector at a time.
    ''' The trailing channel is I(1−S), the leading one is I(1 + S·cos f / cos(60°−f)), and the
    ''' third makes the three add up to 3I. The ByRef arguments are only read.
    ''' </summary>
    Public Function GetColour(ByRef Hue As Single, ByRef intensity As Single, ByRef saturation As Single) As Col
        Dim f, RGB, RGB2, RGB3 As Single
        Dim colour As New Col

        Try
            ' Example with Hue 0, I 0.5, S 0.5: f is 0, B is 0.25, R is 0.5 × (1 + 0.5/0.5) = 1.0
            ' and G is 1.5 − 1.25 = 0.25. Scaled by 255, that gives R 255, G 63.75, B 63.75.
            If Hue >= 0 And Hue < 120 Then
                f = Hue * Math.PI / 180
                RGB3 = intensity * (1 - saturation)
                RGB = intensity * (1 + saturation * Math.Cos(f) / Math.Cos(60 * Math.PI / 180 - f))
                RGB2 = 3 * intensity - (RGB + RGB3)
                RGB *= 255
                RGB3 *= 255
                RGB2 *= 255
            ElseIf Hue >= 120 And Hue < 240 Then
                f = (Hue - 120) * Math.PI / 180
                RGB = intensity * (1 - saturation)
                RGB2 = intensity * (1 + saturation * Math.Cos(f) / Math.Cos(60 * Math.PI / 180 - f))
                RGB3 = 3 * intensity - (RGB + RGB2)
                RGB = RGB * 255 / 1.5
                RGB3 = RGB3 * 255 / 1.5
                RGB2 = RGB2 * 255 / 1.5
            ElseIf Hue >= 240 And Hue < 360 Then
                f = (Hue - 240) * Math.PI / 180
                RGB2 = intensity * (1 - saturation)
                RGB3 = intensity * (1 + saturation * Math.Cos(f) / Math.Cos(60 * Math.PI / 180 - f))
                RGB = 3 * intensity - (RGB2 + RGB3)
                RGB = RGB * 255 / 1.5
                RGB3 = RGB3 * 255 / 1.5
                RGB2 = RGB2 * 255 / 1.5
            End If
            colour.R = RGB
            colour.G = RGB2
            colour.B = RGB3
        Catch e As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74800), e)
            colour.R = 0
            colour.G = 0
            colour.B = 0
        End Try
        Return colour

    End Function


    ''' <summary>
    ''' Removes the selected part from both list boxes, from parts and from boardComponentsTop. For
    ''' a port it also drops that port's nodes, and for a device or antenna its deviceList entry;
    ''' the freed part number returns to unusedpartsNumbers.
    ''' </summary>
    Private Sub RemoveSelectedPart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click

        Dim selectedPart As String
        Dim selectedPartNumber, positionToRemove, idealRecognise, counter, positiom, returnCode As Integer

        Dim positionToRemoveArrayList, positionToRemovePortNodeDataArrayList As ArrayList

        Dim portNode As PortNode

        Dim lookfor As String
        Dim f As partObjectClass
        Dim boardPart As partObjectClass
        Dim positionToRemoveBoardDataArrayList As ArrayList
        Dim lookForTop As Object

        Try
            positionToRemovePortNodeDataArrayList = New ArrayList
            positionToRemoveArrayList = New ArrayList
            positionToRemoveBoardDataArrayList = New ArrayList

            If partsListBox.SelectedIndex = -1 Then Exit Sub
            ' Marks the layout as changed so it counts as unsaved.
            savedFlag = False
            selectedPart = CStr(partsListBox.Items(partsListBox.SelectedIndex))
            ' Scans characters from position 1 for the separator; counter ends at its position, or
            ' at Length + 1 if none is found.
            counter = 1
            lookfor = Mid(selectedPart, counter, 1)
            Do While counter <= selectedPart.Length And lookfor <> ResourceStrings.GetString(7947)
                counter = counter + 1
                lookfor = Mid(selectedPart, counter, 1)
            Loop

            ' A separator in the last character means nothing is removed.
            If counter = selectedPart.Length Then Exit Sub
            ' The part number is the text up to and including the separator; a prefix CInt cannot
            ' convert throws into the catch.
            selectedPartNumber = CInt(Strings.Left(selectedPart, counter))

            ' The freed number goes back into the pool, which is kept in ascending order.
            returnCode = unusedpartsNumbers.Add(selectedPartNumber)
            unusedpartsNumbers.Sort()


            positiom = partsListBox.SelectedIndex
            ' The same index is removed from both list boxes.
            partsListBox.Items.RemoveAt(positiom)
            MainForm.partsListBox.Items.RemoveAt(positiom)

            For Each f In parts
                If f.part.partTypeNumber = selectedPartNumber Then
                    Select Case f.part.partType
                        Case Portt
                            ' Collects every portNodeData index whose port number matches the
                            ' removed port, and frees each node's arrayPosition.
                            For counter = 0 To portNodeData.Count - 1
                                portNode = CType(portNodeData(counter), PortNode)
                                If f.part.portNumber(1) = portNode.portNo Then
                                    returnCode = positionToRemovePortNodeDataArrayList.Add(counter)
                                    returnCode = unusedPortNodeCounterArrayList.Add(portNode.arrayPosition)
                                End If
                            Next

                            ' The indices are reversed so removal runs from highest to lowest;
                            ' removing index 2 before 5 would shift the node at 5 down to 4 and
                            ' delete the wrong one.
                            For positionToRemove = positionToRemovePortNodeDataArrayList.Count - 1 To 0 Step -1
                                returnCode = positionToRemoveArrayList.Add(positionToRemovePortNodeDataArrayList(positionToRemove))

                            Next
                            For Each positionToRemove In positionToRemoveArrayList
                                portNodeData.RemoveAt(positionToRemove)
                            Next

                            ' Exit For right after Remove stops the For Each before it steps over
                            ' the changed list, so only the first matching port number is removed.
                            For Each positionToRemove In portArrayList
                                If positionToRemove = f.part.portNumber(1) Then
                                    portArrayList.Remove(positionToRemove)
                                    Exit For
                                End If
                            Next


                            For positionToRemove = 0 To portNodeData.Count - 1
                                portNode = CType(portNodeData(positionToRemove), PortNode)
                                If portNode.portNo = f.part.portNumber(1) Then
                                    returnCode = unusedPortNodeCounterArrayList.Add(portNode.arrayPosition)
                                    portNodeData.RemoveAt(positionToRemove)
                                    Exit For
                                End If
                            Next

                            ' Both S-parameter sets are resized to the main form's point count and
                            ' the new port count before the check list is rebuilt, so sNames, S1X
                            ' and SX2 match the remaining ports.
                            Call SParameterData.Redimention(BoardOperations.ParseIntOrZero(MainForm.NoOfPointsTextBox.Text), portArrayList.Count, False, False)
                            Call FDTDSParameterData.Redimention(BoardOperations.ParseIntOrZero(MainForm.NoOfPointsTextBox.Text), portArrayList.Count, False, False)
                            Hue = 0
                            FillThePlotArrayList(SParameterData, portNodeData)

                        Case Devicee, Antennaa

                            ' deviceList entries are used late-bound as Object, and only the first
                            ' entry with the same part number is removed.
                            lookForTop = New Object
                            For idealRecognise = 0 To deviceList.Count - 1
                                lookForTop = CType(deviceList(idealRecognise), Object)
                                If f.part.partTypeNumber = lookForTop.partTypeNumber Then
                                    deviceList.RemoveAt(idealRecognise)
                                    Exit For
                                End If
                            Next

                    End Select

                    ' Removing f inside the For Each is safe only because Exit For follows before
                    ' the next iteration, so only the first matching part is handled.
                    parts.Remove(f)

                    ' Board indices are gathered first and removed from the highest down, so
                    ' earlier removals do not shift later ones.
                    For counter = 0 To boardComponentsTop.Count - 1
                        boardPart = CType(boardComponentsTop(counter), partObjectClass)

                        If f.part.partTypeNumber = boardPart.part.partTypeNumber Then
                            positionToRemoveBoardDataArrayList.Add(counter)
                        End If


                    Next

                    For counter = positionToRemoveBoardDataArrayList.Count - 1 To 0 Step -1
                        boardComponentsTop.RemoveAt(CInt(positionToRemoveBoardDataArrayList(counter)))
                    Next

                    Exit For

                End If

            Next

            ' Clears the current part and turns the layout cursor off so the removed part is no
            ' longer carried by it.
            currentpartObject = currentpartEmpty
            LayoutBoxMain.picboxCursor = False
            MainForm.PictureBox1.Refresh()


        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74809), ex)
        End Try


    End Sub

    ''' <summary>
    ''' Makes the part chosen in partsListBox the current part. It parses the number from the list
    ''' text, clones the matching part, selects its type in partsSelectListBox, mirrors the
    ''' selection onto the main form and turns the placement cursor on.
    ''' </summary>
    Private Sub PartsSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles partsListBox.SelectedIndexChanged

        Dim checkSelected, paralleldusPos, selectedPartNumber, selectedNode As Integer
        Dim listBoxChar As String
        Dim f As partObjectClass
        Try

            If IsNothing(partsListBox.SelectedItem) = True Then Exit Sub

            MainForm.listBoxString = partsListBox.SelectedItem
            ' For an empty string, selectedPartNumber stays 0, so the search below only matches a
            ' part numbered 0.
            If MainForm.listBoxString <> "" Then

                MainForm.partSelected = partsListBox.SelectedIndex

                checkSelected = 1
                listBoxChar = Mid(MainForm.listBoxString, checkSelected, 1)

                Do While checkSelected <= MainForm.listBoxString.Length And listBoxChar <> ResourceStrings.GetString(7947)
                    checkSelected = checkSelected + 1
                    listBoxChar = Mid(MainForm.listBoxString, checkSelected, 1)
                Loop

                ' Same separator scan as in RemoveSelectedPart; the type text is everything after
                ' the first two characters.
                selectedPartNumber = CInt(Strings.Left(MainForm.listBoxString, checkSelected))
                partsListBoxSelectedNumber = selectedPartNumber
                MainForm.partType = Strings.Right(MainForm.listBoxString, Len(MainForm.listBoxString) - 2)
                LayoutBoxMain.picboxCursor = True
            End If

            ' listBoxNumber still holds the index saved by the previous call, since it is updated
            ' only after the search below, so the -1 test further down reads that earlier value.
            MainForm.partSelected = listBoxNumber

            For Each f In parts
                If f.part.partTypeNumber = selectedPartNumber Then

                    ' The node fields cleared below are set on currentpartObject, this clone,
                    ' after FillPartsRecursive has run on it.
                    currentpartObject = CType(f.Clone, partObjectClass)
                    BoardOperations.FillPartsRecursive(currentpartObject, True)

                    ' Each part type maps to a fixed partsSelectListBox index, from 0 for lumped
                    ' to 16 for mutual inductors; every case, Case Else included, ends the search
                    ' at the first matching part.
                    Select Case f.part.partType

                        Case Lumpedd
                            partsSelectListBox.SelectedIndex = 0
                            Exit For

                        Case Microstriplinee
                            partsSelectListBox.SelectedIndex = 1

                            Exit For

                        Case Microstripcoupledd
                            partsSelectListBox.SelectedIndex = 2

                            Exit For

                        Case Openn
                            partsSelectListBox.SelectedIndex = 3

                            Exit For

                        Case Closedd
                            partsSelectListBox.SelectedIndex = 4

                            Exit For

                        Case Portt
                            partsSelectListBox.SelectedIndex = 5

                            Exit For

                        Case Junctionn
                            partsSelectListBox.SelectedIndex = 6

                            Exit For

                        Case Devicee
                            partsSelectListBox.SelectedIndex = 7

                            Exit For

                        Case Radial_Stubb
                            partsSelectListBox.SelectedIndex = 8

                            Exit For

                        Case Viass
                            partsSelectListBox.SelectedIndex = 9

                            Exit For

                        Case Wiree
                            partsSelectListBox.SelectedIndex = 10

                            Exit For

                        Case DiagonalMicrostriplinee
                            partsSelectListBox.SelectedIndex = 11

                            Exit For

                        Case TaperLinee
                            partsSelectListBox.SelectedIndex = 12

                            Exit For

                        Case Labell
                            partsSelectListBox.SelectedIndex = 13

                            Exit For

                        Case Antennaa
                            partsSelectListBox.SelectedIndex = 14

                            Exit For

                        Case IdealTransformerr
                            partsSelectListBox.SelectedIndex = 15

                            Exit For

                        Case MutualInductorss
                            partsSelectListBox.SelectedIndex = 16

                            Exit For

                        Case Else

                            Exit For

                    End Select

                End If
            Next

            ' If no part matched, these clear the nodes of whatever part was current before.
            currentpartObject.part.node1 = 0
            currentpartObject.part.node2 = 0
            currentpartObject.part.node3 = 0
            currentpartObject.part.node4 = 0

            listBoxNumber = partsListBox.SelectedIndex
            MainForm.partsListBox.SelectedIndex = listBoxNumber
            MainForm.listBoxFlag = True

            If MainForm.partSelected = -1 Then
                cursorMode = cursorType.CursorOff
                LayoutBoxMain.picboxCursor = False

            Else
                cursorMode = cursorType.CursorOn
                LayoutBoxMain.picboxCursor = True

                DoSelectedPart(currentpartObject)
                ' Calls, late-bound, the member named by the resource string on the selected item,
                ' passing Lumpedd; its result decides whether the lumped fields are filled.
                If CallByName(partsListBox.SelectedItem, ResourceStrings.GetString(74818), CallType.Get, Lumpedd) Then
                    ' textInput is the text from six characters past the first Lumpedd up to the
                    ' next space, left-trimmed; if Lumpedd starts at 4, the text starts at 10.
                    ' With no space after it, the length is negative, Mid throws and the catch
                    ' shows the error.
                    paralleldusPos = InStr(CStr(partsListBox.SelectedItem), Lumpedd) + 6
                    selectedNode = InStr(paralleldusPos, CStr(partsListBox.SelectedItem), " ")
                    textInput = Mid(CStr(partsListBox.SelectedItem), paralleldusPos, selectedNode - paralleldusPos)
                    textInput = LTrim(textInput)


                    Me.LumpedComboBox.Enabled = True
                    Me.LumpedComboBox.Text = currentpartObject.part.footPrint
                End If
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74835), ex)
        End Try
    End Sub


End Class
End Namespace
