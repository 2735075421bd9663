' Turns board geometry into cell updates on an FDTD grid object, reads and writes footprint
' library files, and edits the pad arrays of parts. AddCurvedTrace slices a rounded trace into
' one-cell columns and passes them to the FDTD object or, for zLocation 0, to AddMetalLine, which
' rasterizes straight segments cell by cell. The footprint file is line-oriented text:
' SaveTreeLine with SaveTreeDetailed is read back by LoadTreeFromFile with ReadTreeNodes, and
' SaveTreeNames by ReadTreeNodesCompact, while SavePadArray/SavePad and ReadPadArray/ReadPad fix
' the order of every field. The pad routines share state held on Frmmain and FootPrintForm, such
' as origin, cell sizes, scale, clipboard and copy/cut mode. Option Compare Text makes every
' string comparison with = here ignore case, including the "Directory", "File" and "ellipse" tags.
Option Compare Text

Imports System.IO
Imports Selrorio
Namespace PartLayout
Module FootprintTools
    ''' <summary>
    ''' Walks every frequency point and every index pair; j and k each run from 0 to noOfSParameters
    ''' inclusive, so each takes noOfSParameters + 1 values.
    ''' </summary>
    Sub IterateSParameters(ByRef SParameterData As SParameterDataClass)
        Dim i, k As Integer

        For i = 0 To SParameterData.noOfPoints - 1
            For j = 0 To SParameterData.noOfSParameters
                For k = 0 To SParameterData.noOfSParameters

                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Rasterizes the segment temppoint1–temppoint2 into grid cells and, for each cell, calls
    ''' AddMetalCoefficientsForViasAndWireZ on every z from cellSize2 to cellSize1. Coordinates are
    ''' rounded to whole cells with CInt, and the slope is rounded to a whole number of cells per
    ''' column.
    ''' </summary>
    Sub AddMetalLine(ByRef FDTD As FDTDClass, ByVal temppoint1 As PointF, ByVal temppoint2 As PointF, ByVal tempMaterialType As Frmmain.ElementType, ByVal epsilon_r As Single, ByVal cellSize1 As Integer, ByVal cellSize2 As Integer, ByVal tempzLocation As Integer)
        Dim x, y, I, a, b, Yint, cellSizeI, cellSizeJ, temp As Integer
        Dim tempPoint As PointF

        ' Puts the smaller X first so the column loop below can count upward from temppoint1.X to
        ' temppoint2.X.
        If temppoint1.X > temppoint2.X Then
            tempPoint = temppoint1
            temppoint1 = temppoint2
            temppoint2 = tempPoint
        End If

        ' Both differences are rounded to whole cells; cellSizeI is never negative after the swap,
        ' while cellSizeJ keeps its sign.
        cellSizeI = CInt(temppoint2.X - temppoint1.X)
        cellSizeJ = CInt(temppoint2.Y - temppoint1.Y)

        'cellSizeI vertical
        If cellSizeI = 0 Then
            ' With no X extent there is no slope, so a is 0 and b is the end Y; the a = 0 branch
            ' in the loop then fills the full Y span directly.
            a = 0
            b = CInt(temppoint1.Y + cellSizeJ)
            'The equation for a line is y = ax + b, 
        Else
            'a is the the slope of the line and b is the y-intercept point. 
            a = CInt(cellSizeJ / cellSizeI)
            ' CInt rounds the slope to the nearest integer, halves to even: dx 4, dy 2 gives 0.5,
            ' which becomes a = 0, so shallow segments take the a = 0 path below.
            b = CInt(temppoint1.Y - a * temppoint1.X)
        End If
        ' y starts at the line's Y in the first column, so the first column covers only the cells
        ' between that value and Yint.
        y = CInt(a * temppoint1.X + b)
        ' Example p1 (0,0), p2 (2,6): a = 3, b = 0; x = 0 fills Y 0..0, x = 1 fills 0..3, x = 2
        ' fills 3..6, so consecutive columns overlap by one cell and leave no gaps.
        For x = CInt(temppoint1.X) To CInt(temppoint2.X)

            Yint = a * x + b
            ' For a falling line Yint is below the previous y; swapping keeps the inner loop
            ' counting upward. Example p1 (0,6), p2 (2,0): at x = 1, y = 6 and Yint = 3 become
            ' 3..6.
            If y > Yint Then
                temp = Yint
                Yint = y
                y = temp
            End If
            'if the line is vertical
            If a = 0 Then
                ' Whenever a is 0, each column covers the whole Y range between the two endpoints,
                ' taken in ascending order.
                If temppoint1.Y > temppoint2.Y Then
                    y = CInt(temppoint2.Y)
                    Yint = CInt(temppoint1.Y)
                Else
                    y = CInt(temppoint1.Y)
                    Yint = CInt(temppoint2.Y)
                End If
            End If

            ' Inclusive range; both ends of each column get cells.
            For I = y To Yint


                ' Inclusive and counting upward, so nothing is added for a column when cellSize2
                ' is greater than cellSize1.
                For tempz = cellSize2 To cellSize1


                    FDTD.AddMetalCoefficientsForViasAndWireZ(x, I, tempz, epsilon_r, tempMaterialType, tempzLocation)


                Next

            Next
            ' Carries this column's line Y into the next column as its start, which links the
            ' steps of steep lines.
            y = a * x + b

        Next
    End Sub
    ''' <summary>
    ''' Fills or outlines a rounded shape that fits inside rectangle, one column of width CellSizeX
    ''' * 1000 at a time. The half-height of each column comes from the circle of diameter
    ''' rectangle.Width. zLocation selects the action: 0 clears each column and draws a vias
    ''' outline, 1 adds metal and 2 removes metal through AddMicrostripline. Any other value changes
    ''' nothing.
    ''' </summary>
    Sub AddCurvedTrace(ByRef rectangle As RectangleF, ByRef epsilon_r As Single, ByRef FDTD As FDTDClass, ByRef tempCellSizeZ As Integer, ByVal cellSize2 As Integer, ByRef zLocation As Integer, ByVal tempzLocation As Integer)

        Dim x, y, radius, halfOfAWidth As Single
        Dim newRect2 As RectangleF
        Dim arraylist1, arrayList2 As ArrayList
        Dim rec As RectangleF
        Dim tempPoint, lastPoint, endPoint As PointF

        Dim j As Integer
        arraylist1 = New ArrayList
        arrayList2 = New ArrayList


        halfOfAWidth = rectangle.Width / 2.0F ' half of "a" width (diameter)
        ' The end bound is one step past the right edge. Example X 0, Width 10, step 2: x runs
        ' 0,2,…,12, and the half-heights are 0, 4, about 4.9, about 4.9, 4, 0, then NaN at 12.
        For x = rectangle.X To rectangle.X + rectangle.Width + Frmmain.CellSizeX * 1000 Step Frmmain.CellSizeX * 1000
            radius = CSng(Math.Sqrt((halfOfAWidth ^ 2) - ((halfOfAWidth - (x - rectangle.X)) ^ 2)))

            ' Past the right edge the value under the square root is negative and Math.Sqrt
            ' returns NaN; treating that as 0 gives a zero-height column.
            If Double.IsNaN(radius) Then
                radius = 0
            End If

            ' The column runs from centre Y minus radius to centre Y plus radius, with X moved
            ' back half a step so the strip is centred on x.
            y = rectangle.Y + rectangle.Height / 2 - radius
            rec.Width = Frmmain.CellSizeX * 1000
            rec.X = x - Frmmain.CellSizeX * 500
            rec.Y = y
            rec.Height = 2.0F * radius

            rec = FDTD.ConvertRectangleFToRectangle(rec)
            ' Clamps any negative height to 0 after conversion.
            If rec.Height < 0 Then rec.Height = 0

            ' Case 0 gathers edge points for the outline drawn after the loop; cases 1 and 2 act
            ' on the converted column at once.
            Select Case zLocation
                Case 0
                    ' yTop is the upper edge of this column; its converted rectangle is stored in
                    ' arraylist1 and traced as the top outline later.
                    Dim yTop, yBottom As Single
                    yTop = rectangle.Y + rectangle.Height / 2 - radius
                    rec.Width = Frmmain.CellSizeX * 1000
                    rec.X = x - Frmmain.CellSizeX * 500
                    rec.Y = yTop
                    If rec.Height < 0 Then rec.Height = 0

                    rec = FDTD.ConvertRectangleFToRectangle(rec)
                    arraylist1.Add(rec)

                    ' The lower edge goes into arrayList2, so both lists gain exactly one entry
                    ' per column and stay aligned.
                    yBottom = rectangle.Y + rectangle.Height / 2 + radius
                    rec.Y = yBottom
                    rec.Width = Frmmain.CellSizeX * 1000
                    rec.X = x - Frmmain.CellSizeX * 500
                    rec = FDTD.ConvertRectangleFToRectangle(rec)
                    If rec.Height < 0 Then rec.Height = 0

                    arrayList2.Add(rec)

                    ' Puts yTop at or above yBottom so the Step loop below counts upward.
                    If yTop > yBottom Then
                        Dim temp As Single = yBottom
                        yBottom = yTop
                        yTop = temp
                    End If

                    newRect2.Y = yTop
                    newRect2.Width = Frmmain.CellSizeX * 1000
                    newRect2.X = x - Frmmain.CellSizeX * 500
                    newRect2.Height = 0

                    newRect2 = FDTD.ConvertRectangleFToRectangle(newRect2)
                    If newRect2.Height < 0 Then newRect2.Height = 0

                    tempPoint.X = newRect2.X
                    tempPoint.Y = newRect2.Y

                    ' Walks down the column one CellSizeY * 1000 step at a time, converting each
                    ' point and joining it to the previous one. On the first pass both points come
                    ' from yTop.
                    For y = yTop To yBottom Step Frmmain.CellSizeY * 1000
                        newRect2.Y = y

                        newRect2.Width = Frmmain.CellSizeX * 1000
                        newRect2.X = x - Frmmain.CellSizeX * 500
                        newRect2.Height = 0

                        newRect2 = FDTD.ConvertRectangleFToRectangle(newRect2)
                        If newRect2.Height < 0 Then newRect2.Height = 0

                        lastPoint.X = newRect2.X
                        lastPoint.Y = newRect2.Y

                        ' Each short segment clears metal (removeMetal, epsilon 0) between the
                        ' outline edges of this column.
                        AddMetalLine(FDTD, tempPoint, lastPoint, Frmmain.ElementType.removeMetal, 0, tempCellSizeZ, cellSize2, tempzLocation)

                        tempPoint = lastPoint
                    Next

                Case 1
                    ' Adds metal of the given epsilon_r over the whole converted column.
                    FDTD.AddMicrostripline(rec, epsilon_r, Frmmain.ElementType.metal, tempCellSizeZ, tempzLocation)
                Case 2
                    ' Removes metal over the whole converted column; epsilon is passed as 0.
                    FDTD.AddMicrostripline(rec, 0.0F, Frmmain.ElementType.removeMetal, tempCellSizeZ, tempzLocation)
            End Select
        Next

        'check for rounded borders
        If zLocation = 0 Then
            ' Joins consecutive top-edge points with vias segments. Item(0) exists because the
            ' column loop runs at least once.
            rec = CType(arraylist1.Item(0), RectangleF)
            tempPoint.X = rec.X
            tempPoint.Y = rec.Y
            For j = 1 To arraylist1.Count - 1


                rec = CType(arraylist1.Item(j), RectangleF)
                lastPoint.X = rec.X
                lastPoint.Y = rec.Y

                AddMetalLine(FDTD, tempPoint, lastPoint, Frmmain.ElementType.vias, epsilon_r, tempCellSizeZ, cellSize2, tempzLocation)
                tempPoint = lastPoint
            Next

            ' Keeps the last top-edge point so the shape can be closed after the bottom edge is
            ' drawn.
            endPoint = lastPoint
            rec = CType(arrayList2.Item(0), RectangleF)
            tempPoint.X = rec.X
            tempPoint.Y = rec.Y
            For j = 1 To arrayList2.Count - 1
                rec = CType(arrayList2.Item(j), RectangleF)
                lastPoint.X = rec.X
                lastPoint.Y = rec.Y

                AddMetalLine(FDTD, tempPoint, lastPoint, Frmmain.ElementType.vias, epsilon_r, tempCellSizeZ, cellSize2, tempzLocation)
                tempPoint = lastPoint
            Next

            ' Joins the last bottom point to the last top point, closing the right-hand end. The
            ' left end already meets because its first column has zero half-height.
            AddMetalLine(FDTD, lastPoint, endPoint, Frmmain.ElementType.vias, epsilon_r, tempCellSizeZ, cellSize2, tempzLocation)

        End If

    End Sub

    ''' <summary>
    ''' Restores the footprint tree written by SaveTreeLine. Any exception clears
    ''' Frmmain.footPrintFileExitsFlag and shows the message instead of propagating.
    ''' </summary>
    Sub LoadTreeFromFile(ByRef inputFile As StreamReader, ByRef tempTreeView As TreeView)
        Dim tempNode As New TreeNode
        Try
            ' Skips the name line that SaveTreeLine writes before the tree.
            Dim firstLine As String = inputFile.ReadLine()
            ' The tree is cleared before reading because ReadTreeNodes addresses each new node by
            ' its loop index, which assumes the collection starts empty.
            tempTreeView.Nodes.Clear()
            ReadTreeNodes(inputFile, tempTreeView.Nodes)
        Catch ex As Exception
            Frmmain.footPrintFileExitsFlag = False
            MessageBox.Show(ex.Message, "Error reading flat file")
        End Try
    End Sub
    ''' <summary>
    ''' Reads one pad array's header and then index + 1 pads. index is the highest pad index, so a
    ''' file value of 2 loads three pads and -1 loads none.
    ''' </summary>
    Function ReadPadArray(ByRef inputFile As StreamReader, ByRef tempTreeViewNodes As TreeNodeCollection, ByVal index As Integer) As PadArrayListClass

        Dim ppad As PadClass
        Dim tempPadArrayList As New PadArrayListClass
        ' Header order must match SavePadArray after its count and name lines: directory, origin
        ' X, origin Y, number of ports.
        tempPadArrayList.directory = CInt(inputFile.ReadLine)
        tempPadArrayList.origin.X = CSng(inputFile.ReadLine)
        tempPadArrayList.origin.Y = CSng(inputFile.ReadLine)
        tempPadArrayList.numberOfPorts = CInt(inputFile.ReadLine)
        For i As Integer = 0 To index
            ppad = ReadPad(inputFile)

            tempPadArrayList.padArrayList.Add(ppad)
        Next
        Return tempPadArrayList
    End Function
    ''' <summary>
    ''' Reads one level in the SaveTreeDetailed layout. First comes a count. Each entry is a type
    ''' tag followed by three lines. For a directory the third is the text, read before recursing
    ''' into the children. For a file the third is the highest pad index, followed by the name and
    ''' then the pad array.
    ''' </summary>
    Sub ReadTreeNodes(ByRef inputFile As StreamReader, ByRef tempTreeViewNodes As TreeNodeCollection)

        Dim readline1, readline2 As String
        Dim index As Integer
        Dim tempTreeViewNodes1 As TreeNodeCollection = Nothing
        Dim tempPadArrayListArray As New PadArrayListClass
        index = CInt(inputFile.ReadLine)
        ' The For bound is evaluated once, so reassigning index in the File branch does not change
        ' how many entries this level reads.
        For i As Integer = 0 To index - 1
            readline1 = inputFile.ReadLine
            ' The second read (level) and third read (index) are overwritten; only the fourth line
            ' is kept.
            readline2 = inputFile.ReadLine
            readline2 = inputFile.ReadLine
            readline2 = inputFile.ReadLine
            If readline1 = "Directory" Then

                Dim tempTreeViewNode As TreeNode = tempTreeViewNodes.Add(readline2, readline2)
                ' tempTreeViewNodes(i) is the node just added, because the collection started
                ' empty and gains exactly one node per entry.
                tempTreeViewNodes1 = tempTreeViewNodes(i).Nodes
                ReadTreeNodes(inputFile, tempTreeViewNodes1)
            ElseIf readline1 = "File" Then
                ' For a file the fourth line is the highest pad index written by SavePadArray, and
                ' the next line is the pad array's name.
                index = CInt(readline2)
                readline2 = inputFile.ReadLine

                tempPadArrayListArray = ReadPadArray(inputFile, tempTreeViewNodes, index)

                Dim tempTreeViewNode As TreeNode = tempTreeViewNodes.Add(readline2, readline2)
                tempPadArrayListArray.name = readline2
                ' The Tag carries the loaded PadArrayListClass; SaveTreeDetailed and SaveTreeNames
                ' cast it back when writing.
                tempTreeViewNodes(i).Tag = tempPadArrayListArray
                tempTreeViewNodes(i).Name = readline2
                tempTreeViewNodes(i).Text = readline2
                ' Consumes the line after the pad array; in the SaveTreeDetailed layout that is
                ' the sibling count repeated before the next entry.
                readline2 = inputFile.ReadLine
            End If

        Next

    End Sub
    ''' <summary>
    ''' Reads the SaveTreeNames layout, where each entry has a type tag and then a single line. That
    ''' line is the directory name for a directory, or the highest pad index for a file, which is
    ''' followed by its name and pads. Otherwise it works like ReadTreeNodes.
    ''' </summary>
    Sub ReadTreeNodesCompact(ByRef inputFile As StreamReader, ByRef tempTreeViewNodes As TreeNodeCollection)

        Dim readline1, readline2 As String
        Dim index As Integer
        Dim tempTreeViewNodes1 As TreeNodeCollection = Nothing
        Dim tempPadArrayListArray As New PadArrayListClass
        index = CInt(inputFile.ReadLine)
        For i As Integer = 0 To index - 1
            readline1 = inputFile.ReadLine
            ' Only one line follows the tag here, unlike the three read by ReadTreeNodes.
            readline2 = inputFile.ReadLine
            If readline1 = "Directory" Then

                Dim tempTreeViewNode As TreeNode = tempTreeViewNodes.Add(readline2, readline2)
                tempTreeViewNodes1 = tempTreeViewNodes(i).Nodes
                ReadTreeNodesCompact(inputFile, tempTreeViewNodes1)
            ElseIf readline1 = "File" Then
                index = CInt(readline2)
                readline2 = inputFile.ReadLine

                tempPadArrayListArray = ReadPadArray(inputFile, tempTreeViewNodes, index)

                Dim tempTreeViewNode As TreeNode = tempTreeViewNodes.Add(readline2, readline2)
                tempPadArrayListArray.name = readline2
                tempTreeViewNodes(i).Tag = tempPadArrayListArray
                tempTreeViewNodes(i).Name = readline2
                tempTreeViewNodes(i).Text = readline2
                readline2 = inputFile.ReadLine
            End If

        Next

    End Sub

    '***************************************writing footprint file**********************************************
    Sub SaveTreeLine(ByRef writer As StreamWriter, ByRef tempTreeView As TreeNodeCollection, ByVal name As String)
        ' Writes a name line and then the tree in the SaveTreeDetailed layout, which
        ' LoadTreeFromFile reads back. Errors are shown in a message box and not rethrown, so a
        ' partly written file can remain.
        Try

            writer.WriteLine(name)
            SaveTreeDetailed(writer, tempTreeView)

        Catch ex As Exception
            Dim result As DialogResult = MessageBox.Show(ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Writes a tree with no directory names: every node gets the sibling count, then "Directory"
    ''' and its children, or "File" and its pad array.
    ''' </summary>
    Sub SaveTreeWithPads(ByRef writer As StreamWriter, ByRef tempTreeView As TreeNodeCollection)
        Dim tempTree As TreeNodeCollection
        Dim index As Integer
        For index = 0 To tempTreeView.Count - 1
            tempTree = tempTreeView.Item(index).Nodes
            ' The sibling count is written before every entry, not once per level.
            writer.WriteLine(tempTreeView.Count)
            ' A node with children is written as a directory; only leaf nodes are saved as files
            ' with their Tag cast to PadArrayListClass.
            If tempTree.Count > 0 Then
                writer.WriteLine("Directory")
                SaveTreeWithPads(writer, tempTree)
            Else
                writer.WriteLine("File") 'Type of noder file
                SavePadArray(writer, CType(tempTreeView.Item(index).Tag, PadArrayListClass))
            End If
        Next
    End Sub
    '***************************************writing footprint file**********************************************
    Sub SaveTreeDetailed(ByRef writer As StreamWriter, ByRef tempTreeView As TreeNodeCollection)
        ' Writes the layout read by ReadTreeNodes: for each node the sibling count, a type tag,
        ' the node's Level and Index, then the text and children for a directory or the pad array
        ' for a file.
        Dim tempTree As TreeNodeCollection
        Dim index As Integer
        For index = 0 To tempTreeView.Count - 1
            tempTree = tempTreeView.Item(index).Nodes
            writer.WriteLine(tempTreeView.Count)
            ' FirstNode being Nothing means the node has no children, so it is saved as a file.
            If tempTreeView.Item(index).FirstNode IsNot Nothing Then
                writer.WriteLine("Directory")
                ' Level and Index fill the two lines that ReadTreeNodes reads and then overwrites.
                writer.WriteLine(tempTreeView.Item(index).Level)
                writer.WriteLine(tempTreeView.Item(index).Index)

                writer.WriteLine(tempTreeView.Item(index).Text)
                SaveTreeDetailed(writer, tempTree)
            Else
                writer.WriteLine("File") 'Type of noder file
                writer.WriteLine(tempTreeView.Item(index).Level)
                writer.WriteLine(tempTreeView.Item(index).Index)
                SavePadArray(writer, CType(tempTreeView.Item(index).Tag, PadArrayListClass))

            End If
        Next
    End Sub

    '***************************************writing footprint file**********************************************
    Sub SaveTreeNames(ByRef writer As StreamWriter, ByRef tempTreeView As TreeNodeCollection)
        ' Writes the layout read by ReadTreeNodesCompact: the sibling count, the type tag, then
        ' the node Name for a directory or the pad array for a file.
        Dim tempTree As TreeNodeCollection
        Dim index As Integer
        For index = 0 To tempTreeView.Count - 1
            tempTree = tempTreeView.Item(index).Nodes
            writer.WriteLine(tempTreeView.Count)
            If tempTreeView.Item(index).FirstNode IsNot Nothing Then
                writer.WriteLine("Directory")
                ' Only Name is written; ReadTreeNodesCompact uses this line for both key and text
                ' of the new node.
                writer.WriteLine(tempTreeView.Item(index).Name)

                SaveTreeNames(writer, tempTree)
            Else
                writer.WriteLine("File") 'Type of noder file
                SavePadArray(writer, CType(tempTreeView.Item(index).Tag, PadArrayListClass))

            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes a pad array: highest pad index, name, directory, origin X, origin Y, number of ports,
    ''' then each pad through SavePad.
    ''' </summary>
    Sub SavePadArray(ByRef writer As StreamWriter, ByRef paddArrayList As PadArrayListClass)
        ' Count - 1 is the highest index, which ReadPadArray reads back as its loop bound; an
        ' empty list writes -1.
        writer.WriteLine(paddArrayList.padArrayList.Count - 1)
        writer.WriteLine(paddArrayList.name)
        writer.WriteLine(paddArrayList.directory)

        ' Numbers are written with the current culture's formatting and parsed back by CSng with
        ' the same rules.
        writer.WriteLine(paddArrayList.origin.X)
        writer.WriteLine(paddArrayList.origin.Y)
        writer.WriteLine(paddArrayList.numberOfPorts)
        For Each ppad As PadClass In paddArrayList.padArrayList
            SavePad(writer, ppad)
        Next
    End Sub
    ''' <summary>
    ''' Writes one pad as one value per line; the order must stay in step with ReadPad.
    ''' </summary>
    Sub SavePad(ByRef writer As StreamWriter, ByVal ppad As PadClass)

        writer.WriteLine(ppad.rectangle.X)
        writer.WriteLine(ppad.rectangle.Y)
        writer.WriteLine(ppad.rectangle.Width)
        writer.WriteLine(ppad.rectangle.Height)
        ' Circle pads are tagged "ellipse" and rectangle pads "rectangle"; ReadPad maps the tags
        ' back.
        If ppad.drawtype = Frmmain.DrawTypeEnum.circle Then
            writer.WriteLine("ellipse")
        ElseIf ppad.drawtype = Frmmain.DrawTypeEnum.rectangle Then
            writer.WriteLine("rectangle")
        End If

        writer.WriteLine(ppad.nodeNumber)
        writer.WriteLine(ppad.portName)
        writer.WriteLine(ppad.name)
        writer.WriteLine(ppad.connectionPoint.X)
        writer.WriteLine(ppad.connectionPoint.Y)
        ' The cross position is stored as its integer value; ReadPad converts it back to the enum.
        writer.WriteLine(CInt(ppad.crossPosition))
        writer.WriteLine(ppad.portNamePos.X)
        writer.WriteLine(ppad.portNamePos.Y)
        ' Booleans are written as True or False, which CBool parses on reading.
        writer.WriteLine(ppad.orientationVertical)
        writer.WriteLine(ppad.upDownLeftRight)
        writer.WriteLine(ppad.deviceNumber)
        writer.WriteLine(ppad.offsetNodePositionFlag)
        writer.WriteLine(ppad.portNumber)
    End Sub
    ''' <summary>
    ''' Reads one pad in the exact field order written by SavePad.
    ''' </summary>
    Function ReadPad(ByRef reader As StreamReader) As PadClass
        Dim tempPad As New PadClass
        ' The file keeps no layer: pads come back on layer 1, as placing gives them.
        tempPad.layerNumber = 1
        Dim readline As String
        tempPad.rectangle.X = CSng(reader.ReadLine)
        tempPad.rectangle.Y = CSng(reader.ReadLine)
        tempPad.rectangle.Width = CSng(reader.ReadLine)
        tempPad.rectangle.Height = CSng(reader.ReadLine)
        readline = reader.ReadLine
        ' Under Option Compare Text a tag such as "Ellipse" also matches.
        If readline = "ellipse" Then
            tempPad.drawtype = Frmmain.DrawTypeEnum.circle
        ElseIf readline = "rectangle" Then
            tempPad.drawtype = Frmmain.DrawTypeEnum.rectangle
        End If

        tempPad.nodeNumber = CInt(reader.ReadLine)
        tempPad.portName = CStr(reader.ReadLine)
        tempPad.name = CStr(reader.ReadLine)

        tempPad.connectionPoint.X = CSng(reader.ReadLine)
        tempPad.connectionPoint.Y = CSng(reader.ReadLine)
        ' The stored integer is cast straight to the enum, so it must be a value that
        ' CrossPostionEnum defines.
        tempPad.crossPosition = CType(CInt(reader.ReadLine), Frmmain.CrossPostionEnum)
        tempPad.portNamePos.X = CSng(reader.ReadLine)
        tempPad.portNamePos.Y = CSng(reader.ReadLine)
        tempPad.orientationVertical = CBool(reader.ReadLine)
        tempPad.upDownLeftRight = CBool(reader.ReadLine)
        tempPad.deviceNumber = CInt(reader.ReadLine)
        tempPad.offsetNodePositionFlag = CBool(reader.ReadLine)
        tempPad.portNumber = CInt(reader.ReadLine)
        Return tempPad

    End Function
    ''' <summary>
    ''' Reads a pad from a binary stream in the same field order as ReadPad, but the draw type is an
    ''' Int32 and strings use BinaryReader's length-prefixed form. Layer 1 is set as in ReadPad.
    ''' </summary>
    Function ReadPadBinary(ByRef reader As BinaryReader) As PadClass

        Dim tempPad As New PadClass
        tempPad.layerNumber = 1
        tempPad.rectangle.X = reader.ReadSingle()
        tempPad.rectangle.Y = reader.ReadSingle()
        tempPad.rectangle.Width = reader.ReadSingle()
        tempPad.rectangle.Height = reader.ReadSingle()
        tempPad.drawtype = CType(reader.ReadInt32, Frmmain.DrawTypeEnum)
        tempPad.nodeNumber = reader.ReadInt32()
        ' ReadString expects the length-prefixed strings that BinaryWriter.Write(String) produces.
        tempPad.portName = reader.ReadString()
        tempPad.name = reader.ReadString()
        tempPad.connectionPoint.X = reader.ReadSingle()
        tempPad.connectionPoint.Y = reader.ReadSingle()
        tempPad.crossPosition = CType(reader.ReadInt32, Frmmain.CrossPostionEnum)

        tempPad.portNamePos.X = reader.ReadSingle()
        tempPad.portNamePos.Y = reader.ReadSingle()
        tempPad.orientationVertical = reader.ReadBoolean()
        tempPad.upDownLeftRight = reader.ReadBoolean()
        tempPad.deviceNumber = reader.ReadInt32()
        tempPad.offsetNodePositionFlag = reader.ReadBoolean()
        tempPad.portNumber = reader.ReadInt32()

        Return tempPad

    End Function

    '*************************************************************************

    Sub UpdatePartPads(ByRef tempPartObject As partObjectClass, ByRef rectangle2 As RectangleF, ByRef padsSeleted As Integer, ByVal noOfPads As Integer)
        ' Holds each pad's new connection point so the first four can be copied into the part's
        ' node positions.
        Dim pointXY(tempPartObject.multipleDevice.padArray.padArrayList.Count - 1) As PointF

        Dim ppad As PadClass
        ppad = CType(tempPartObject.multipleDevice.padArray.padArrayList(padsSeleted), PadClass)

        Dim cellSizeDifferenceXY As New PointF
        ' Derives an origin so that the selected pad lands on the part position; offsets are
        ' scaled by 10 and Y offsets point the other way. Example: position (100,50) and selected
        ' offset (2,3) give origin (80,80).
        cellSizeDifferenceXY.X = tempPartObject.part.positionX - ppad.rectangleOffset.X * 10.0F
        cellSizeDifferenceXY.Y = tempPartObject.part.positionY + ppad.rectangleOffset.Y * 10.0F

        ' With origin (80,80), the selected pad goes to (80+20, 80-30) = (100,50), and a pad at
        ' offset (5,1) goes to (130,70).
        For j = 0 To tempPartObject.multipleDevice.padArray.padArrayList.Count - 1
            ppad = CType(tempPartObject.multipleDevice.padArray.padArrayList(j), PadClass)
            ppad.rectangle.X = cellSizeDifferenceXY.X + (ppad.rectangleOffset.X * 10.0F)
            ppad.rectangle.Y = cellSizeDifferenceXY.Y - (ppad.rectangleOffset.Y * 10.0F)
            ppad.portNamePos.X = cellSizeDifferenceXY.X + (ppad.portNamePosOffset.X * 10.0F)
            ppad.portNamePos.Y = cellSizeDifferenceXY.Y - (ppad.portNamePosOffset.Y * 10.0F)
            ppad.connectionPoint.X = cellSizeDifferenceXY.X + (ppad.connectionPointOffset.X * 10.0F)
            ppad.connectionPoint.Y = cellSizeDifferenceXY.Y - (ppad.connectionPointOffset.Y * 10.0F)
            ' The pad is stored back at its index so the list holds the moved pad whether reading
            ' it produced a copy or not.
            tempPartObject.multipleDevice.padArray.padArrayList(j) = ppad
            pointXY(j) = ppad.connectionPoint
        Next
        ' The part's width and length come from rectangle2, not from the pads.
        tempPartObject.part.width = rectangle2.Width
        tempPartObject.part.length = rectangle2.Height
        ' Copies up to four connection points in pad order; a fifth and later pads do not set a
        ' node position.
        Select Case tempPartObject.multipleDevice.padArray.padArrayList.Count
            Case 1
                tempPartObject.part.nodePosition1 = pointXY(0)
            Case 2
                tempPartObject.part.nodePosition1 = pointXY(0)
                tempPartObject.part.nodePosition2 = pointXY(1)
            Case 3
                tempPartObject.part.nodePosition1 = pointXY(0)
                tempPartObject.part.nodePosition2 = pointXY(1)
                tempPartObject.part.nodePosition3 = pointXY(2)
            Case 4, Is > 4
                tempPartObject.part.nodePosition1 = pointXY(0)
                tempPartObject.part.nodePosition2 = pointXY(1)
                tempPartObject.part.nodePosition3 = pointXY(2)
                tempPartObject.part.nodePosition4 = pointXY(3)
        End Select


    End Sub


    ''' <summary>
    ''' Sets varPad.connectionPoint to connectionPoint, then moves it to the middle of the side
    ''' named by crossPosition, using the pad size times scale and dirV. Example: rectangle 4 × 2,
    ''' scale 10, dirV 1, start (100,50), bottom gives (120,70).
    ''' </summary>
    Sub UpdateConnectionPoint(ByRef varPad As PadClass, ByRef connectionPoint As PointF, ByVal scale As Single, ByVal dirV As Single)

        varPad.connectionPoint.X = connectionPoint.X
        varPad.connectionPoint.Y = connectionPoint.Y
        Select Case varPad.drawtype
            ' Circle pads use rectangle.Height for both the X and the Y shift.
            Case Frmmain.DrawTypeEnum.circle


                Select Case varPad.crossPosition
                    Case Frmmain.CrossPostionEnum.top
                        varPad.connectionPoint.X = varPad.connectionPoint.X + (varPad.rectangle.Height * scale) / 2.0F * dirV
                        varPad.connectionPoint.Y = varPad.connectionPoint.Y
                    Case Frmmain.CrossPostionEnum.bottom
                        varPad.connectionPoint.X = varPad.connectionPoint.X + (varPad.rectangle.Height * scale) / 2.0F * dirV
                        varPad.connectionPoint.Y = varPad.connectionPoint.Y + (varPad.rectangle.Height * scale) * dirV

                    Case Frmmain.CrossPostionEnum.left
                        varPad.connectionPoint.X = varPad.connectionPoint.X
                        varPad.connectionPoint.Y = varPad.connectionPoint.Y + (varPad.rectangle.Height * scale) / 2.0F * dirV
                    Case Frmmain.CrossPostionEnum.right
                        varPad.connectionPoint.X = varPad.connectionPoint.X + (varPad.rectangle.Height * scale) * dirV
                        varPad.connectionPoint.Y = varPad.connectionPoint.Y + (varPad.rectangle.Height * scale) / 2.0F * dirV
                    ' With no cross position the point goes to the scaled origin and ignores the
                    ' start point.
                    Case Frmmain.CrossPostionEnum.none
                        varPad.connectionPoint.X = Frmmain.origin.X * scale
                        varPad.connectionPoint.Y = Frmmain.origin.Y * scale
                End Select
            ' Rectangle pads use Width for X shifts and Height for Y shifts.
            Case Frmmain.DrawTypeEnum.rectangle
                Select Case varPad.crossPosition
                    Case Frmmain.CrossPostionEnum.top
                        varPad.connectionPoint.X = varPad.connectionPoint.X + (varPad.rectangle.Width * scale) / 2.0F * dirV
                        varPad.connectionPoint.Y = varPad.connectionPoint.Y
                    Case Frmmain.CrossPostionEnum.bottom
                        varPad.connectionPoint.X = varPad.connectionPoint.X + (varPad.rectangle.Width * scale) / 2.0F * dirV
                        varPad.connectionPoint.Y = varPad.connectionPoint.Y + (varPad.rectangle.Height * scale) * dirV

                    Case Frmmain.CrossPostionEnum.left
                        varPad.connectionPoint.X = varPad.connectionPoint.X
                        varPad.connectionPoint.Y = varPad.connectionPoint.Y + (varPad.rectangle.Height * scale) / 2.0F * dirV
                    Case Frmmain.CrossPostionEnum.right
                        varPad.connectionPoint.X = varPad.connectionPoint.X + (varPad.rectangle.Width * scale) * dirV
                        varPad.connectionPoint.Y = varPad.connectionPoint.Y + (varPad.rectangle.Height * scale) / 2.0F * dirV
                    Case Frmmain.CrossPostionEnum.none
                        varPad.connectionPoint.X = Frmmain.origin.X * scale
                        varPad.connectionPoint.Y = Frmmain.origin.Y * scale
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Clears the selection flag on every pad of the part, storing each pad back at its index.
    ''' </summary>
    Sub ClearPadSelection(ByRef tempPartObject As partObjectClass)
        Dim varPad As PadClass

        For i = 0 To tempPartObject.multipleDevice.padArray.padArrayList.Count - 1
            varPad = CType(tempPartObject.multipleDevice.padArray.padArrayList(i), PadClass)
            varPad.selectedPadFlag = False
            tempPartObject.multipleDevice.padArray.padArrayList.Item(i) = varPad
        Next
    End Sub

    ''' <summary>
    ''' Copies into FootPrintForm.clipBoardPadArray clones of the pads whose screen rectangle meets
    ''' the dragged area. In Cut mode the part keeps only clones of the pads that were not hit. The
    ''' mode is reset to none afterwards.
    ''' </summary>
    Sub CopyPadsInArea(ByRef mouseDown1Pos As Point, ByRef mouseDown2Pos As Point, ByRef tempPartObject As MultipleDeviceClass)

        Dim arrayList1 As New ArrayList
        Dim boundingRect1, boundingRect2 As Rectangle
        Dim ppad As PadClass
        ' X takes the smaller mouse X, so the width is never negative.
        If mouseDown1Pos.X < mouseDown2Pos.X Then
            boundingRect1.Width = mouseDown2Pos.X - mouseDown1Pos.X
            boundingRect1.X = mouseDown1Pos.X
        Else
            boundingRect1.Width = mouseDown1Pos.X - mouseDown2Pos.X
            boundingRect1.X = mouseDown2Pos.X
        End If

        ' Y takes the larger mouse Y, which lines up with how the pad rectangles' Y is built
        ' below.
        If mouseDown1Pos.Y < mouseDown2Pos.Y Then
            boundingRect1.Height = mouseDown2Pos.Y - mouseDown1Pos.Y
            boundingRect1.Y = mouseDown2Pos.Y
        Else
            boundingRect1.Height = mouseDown1Pos.Y - mouseDown2Pos.Y
            boundingRect1.Y = mouseDown1Pos.Y
        End If

        ' The clipboard is emptied first, so it holds only this selection.
        FootPrintForm.clipBoardPadArray.padArrayList.Clear()
        For Each ppad In tempPartObject.padArray.padArrayList
            boundingRect2.Width = CInt(ppad.rectangle.Width * FootPrintForm.footScale)
            boundingRect2.Height = CInt(ppad.rectangle.Height * FootPrintForm.footScale)
            ' World X is shifted by the origin and scaled by footScale to get picture-box pixels.
            boundingRect2.X = CInt((ppad.rectangle.X + Frmmain.origin.X) * FootPrintForm.footScale)


            ' Flips Y because screen Y grows downward, and adds the height so Y is the larger
            ' screen coordinate, as in boundingRect1.
            boundingRect2.Y = CInt(Frmmain.footPrintForm.PictureBox1.Height - ((ppad.rectangle.Y + Frmmain.origin.Y) * FootPrintForm.footScale) + boundingRect2.Height)
            Dim newPPAD As New PadClass
            ' Every pad is cloned, so both the clipboard and the part's new list hold copies, not
            ' the original pads.
            newPPAD = CType(ppad.Clone(), PadClass)
            ' A hit pad always goes to the clipboard and is left out of the kept list only in Cut
            ' mode.
            If Frmmain.LayoutBoxMain.collisionDetect(CType(boundingRect1, RectangleF), CType(boundingRect2, RectangleF)) Then

                FootPrintForm.clipBoardPadArray.padArrayList.Add(newPPAD)
                If FootPrintForm.copyCut <> Frmmain.CopyCutEnum.Cut Then

                    arrayList1.Add(newPPAD)
                End If
            Else
                arrayList1.Add(newPPAD)
            End If
        Next

        ' Only Cut replaces the part's list; a copy leaves it unchanged.
        If FootPrintForm.copyCut = Frmmain.CopyCutEnum.Cut Then
            tempPartObject.padArray.padArrayList.Clear()
            tempPartObject.padArray.padArrayList = arrayList1
        End If
        ' Resetting means the next call copies unless a caller sets Cut again.
        FootPrintForm.copyCut = Frmmain.CopyCutEnum.none

    End Sub

    ''' <summary>
    ''' Paints one pad in the footprint editor, moves its connection point to follow the mouse, and
    ''' when the pad has a cross position draws a blue cross there and fills the X and Y boxes with
    ''' the point in world units.
    ''' </summary>
    Sub DrawPad(ByRef e1 As System.Windows.Forms.PaintEventArgs, ByRef varPad As PadClass, ByVal scale As Single, ByVal dirV As Single)

        Dim sbrush As New SolidBrush(Frmmain.copperPen.Color)
        Dim sbrushDrill As New SolidBrush(Color.Blue)
        Dim tempPoint, pointXY As PointF
        Dim rect As Rectangle
        Dim tempPoint1 As Point
        Dim tempPoint2 As Point
        Select Case varPad.drawtype
            Case Frmmain.DrawTypeEnum.rectangle
                ' Rectangle pads are drawn centred on rectangle.X and Y; the size is scaled but
                ' the position is not.
                rect.Width = CInt(varPad.rectangle.Width * scale * dirV)
                rect.Height = CInt(varPad.rectangle.Height * scale * dirV)
                rect.X = CInt(varPad.rectangle.X - (rect.Width) / 2)
                rect.Y = CInt(varPad.rectangle.Y - (rect.Height) / 2)


                e1.Graphics.FillRectangle(sbrush, rect)
            Case Frmmain.DrawTypeEnum.circle
                ' For circle pads rectangle.X and Y are the top-left of the outer disc, whose
                ' diameter is Width times scale times dirV.
                rect.Width = CInt(varPad.rectangle.Width * scale * dirV)
                rect.Height = CInt(varPad.rectangle.Width * scale * dirV)
                rect.X = CInt(varPad.rectangle.X)
                rect.Y = CInt(varPad.rectangle.Y)

                e1.Graphics.FillEllipse(sbrush, rect)
                ' An inner disc of diameter Height is centred in the outer one and painted with
                ' the board brush. Example: Width 10, Height 4, scale 2 gives an 8-pixel disc
                ' starting 6 pixels inside a 20-pixel one.
                rect.Width = CInt(varPad.rectangle.Height * scale * dirV)
                rect.Height = CInt(varPad.rectangle.Height * scale * dirV)
                rect.X = CInt(rect.X + (varPad.rectangle.Width - varPad.rectangle.Height) / 2.0F * scale * dirV)
                rect.Y = CInt(rect.Y + (varPad.rectangle.Width - varPad.rectangle.Height) / 2.0F * scale * dirV)
                e1.Graphics.FillEllipse(Frmmain.boardBrush, rect)

                tempPoint.X = varPad.rectangle.X
                tempPoint.Y = varPad.rectangle.Y
                ' This result is replaced by the call below, because UpdateConnectionPoint always
                ' starts again from the point it is given.
                UpdateConnectionPoint(varPad, tempPoint, scale, dirV)
        End Select

        ' Starts from the mouse position less half of the last drawn size, which for a circle pad
        ' is the inner disc.
        pointXY.X = CSng(FootPrintForm.mousePos.X - rect.Width / 2)
        pointXY.Y = CSng(FootPrintForm.mousePos.Y - rect.Height / 2)
        UpdateConnectionPoint(varPad, pointXY, scale, dirV)
        ' A pad with no cross position gets no marker, and the text boxes are left as they are.
        If Not varPad.crossPosition = Frmmain.CrossPostionEnum.none Then
            ' The two diagonals form an X ten pixels wide centred on the connection point.
            tempPoint1.X = CInt(varPad.connectionPoint.X - 5)
            tempPoint1.Y = CInt(varPad.connectionPoint.Y - 5)
            tempPoint2.X = CInt(varPad.connectionPoint.X + 5)
            tempPoint2.Y = CInt(varPad.connectionPoint.Y + 5)

            e1.Graphics.DrawLine(Pens.Blue, tempPoint1, tempPoint2)
            tempPoint1.X = CInt(varPad.connectionPoint.X - 5)
            tempPoint1.Y = CInt(varPad.connectionPoint.Y + 5)
            tempPoint2.X = CInt(varPad.connectionPoint.X + 5)
            tempPoint2.Y = CInt(varPad.connectionPoint.Y - 5)
            e1.Graphics.DrawLine(Pens.Blue, tempPoint1, tempPoint2)

            ' Converts back to world units by undoing scale and origin; Y is measured from the
            ' bottom of the picture box.
            Frmmain.footPrintForm.ConnectionPointXTextBox.Text = CStr(PartPlacement.RoundToThousandth(varPad.connectionPoint.X / scale - Frmmain.origin.X))
            Frmmain.footPrintForm.ConnectionPointYTextBox.Text = CStr(PartPlacement.RoundToThousandth((Frmmain.footPrintForm.PictureBox1.Height - varPad.connectionPoint.Y) / scale - Frmmain.origin.Y))

        End If
        ' Both brushes are created on every call and disposed here.
        sbrush.Dispose()
        sbrushDrill.Dispose()

    End Sub

    ''' <summary>
    ''' Turns every pad and the four node positions a quarter turn by mapping (x,y) to (y,-x); four
    ''' calls bring positions back. The caller's part is updated through ByRef and also returned.
    ''' </summary>
    Function RotatePart(ByRef tempPartObject As partObjectClass) As partObjectClass
        Dim varPad As PadClass
        Dim tempSingle As Single

        For i = 0 To tempPartObject.multipleDevice.padArray.padArrayList.Count - 1
            varPad = CType(tempPartObject.multipleDevice.padArray.padArrayList(i), PadClass)

            ' Only rectangle pads swap width and height; circle pads keep their size.
            If varPad.drawtype = Frmmain.DrawTypeEnum.rectangle Then
                tempSingle = varPad.rectangle.Width
                varPad.rectangle.Width = varPad.rectangle.Height
                varPad.rectangle.Height = tempSingle
            End If
            ' Example: a pad at (3,1) moves to (1,-3).
            tempSingle = varPad.rectangle.X

            varPad.rectangle.X = varPad.rectangle.Y
            varPad.rectangle.Y = -tempSingle


            tempSingle = varPad.connectionPoint.X


            varPad.connectionPoint.X = varPad.connectionPoint.Y
            varPad.connectionPoint.Y = -tempSingle

            tempSingle = varPad.portNamePos.X

            varPad.portNamePos.X = varPad.portNamePos.Y
            varPad.portNamePos.Y = -tempSingle

            tempSingle = varPad.rectangleOffset.X
            ' The rectangle offset also subtracts the new width, so its anchor shifts by one pad
            ' width, unlike the other offsets.
            varPad.rectangleOffset.X = varPad.rectangleOffset.Y - varPad.rectangle.Width
            varPad.rectangleOffset.Y = -tempSingle

            tempSingle = varPad.connectionPointOffset.X


            varPad.connectionPointOffset.X = varPad.connectionPointOffset.Y
            varPad.connectionPointOffset.Y = -tempSingle

            tempSingle = varPad.portNamePosOffset.X

            varPad.portNamePosOffset.X = varPad.portNamePosOffset.Y
            varPad.portNamePosOffset.Y = -tempSingle


            ' upDownLeftRight is toggled only for pads that were vertical; for horizontal pads
            ' both branches leave it unchanged.
            If varPad.orientationVertical Then
                'rotate clockwise
                If varPad.upDownLeftRight Then
                    varPad.upDownLeftRight = False
                Else
                    varPad.upDownLeftRight = True
                End If
            Else
                'rotate clockwise
                If varPad.upDownLeftRight Then
                    varPad.upDownLeftRight = True
                Else
                    varPad.upDownLeftRight = False
                End If
            End If
            ' Every rotation flips the pad between vertical and horizontal.
            varPad.orientationVertical = Not varPad.orientationVertical
            tempPartObject.multipleDevice.padArray.padArrayList.Item(i) = varPad
        Next
        ' The four node positions turn the same way as the pads, so they stay aligned with the
        ' connection points.
        tempSingle = tempPartObject.part.nodePosition1.X
        tempPartObject.part.nodePosition1.X = tempPartObject.part.nodePosition1.Y
        tempPartObject.part.nodePosition1.Y = -tempSingle
        tempSingle = tempPartObject.part.nodePosition2.X
        tempPartObject.part.nodePosition2.X = tempPartObject.part.nodePosition2.Y
        tempPartObject.part.nodePosition2.Y = -tempSingle
        tempSingle = tempPartObject.part.nodePosition3.X
        tempPartObject.part.nodePosition3.X = tempPartObject.part.nodePosition3.Y
        tempPartObject.part.nodePosition3.Y = -tempSingle
        tempSingle = tempPartObject.part.nodePosition4.X
        tempPartObject.part.nodePosition4.X = tempPartObject.part.nodePosition4.Y
        tempPartObject.part.nodePosition4.Y = -tempSingle

        Return tempPartObject

    End Function

    ''' <summary>
    ''' Reorders a clone of the pad list into the order top pad, left pad, up to two node pads, then
    ''' every other pad in its existing order. Example: [node, left, A, top, node] gives [top, left,
    ''' node, node, A] with numberOfNodes 2. A missing top or left pad gives an empty list with
    ''' errorString set.
    ''' </summary>
    Function ExtractPortPads(ByRef padarraylist As PadArrayListClass) As PadArrayListClass
        Dim padarraylist2, tempPadArrayList As New PadArrayListClass

        Dim varPad As PadClass

        ' Work is done on a clone, so removing found pads does not change the caller's list.
        tempPadArrayList = CType(padarraylist.Clone(), PadArrayListClass)
        padarraylist2.errorString = ""
        'find top
        Dim flagPadNameFound As Boolean
        flagPadNameFound = False
        For ipads = 0 To tempPadArrayList.padArrayList.Count - 1
            varPad = CType(tempPadArrayList.padArrayList.Item(ipads), PadClass)

            ' The first pad named top, in any case, is taken.
            If varPad.portName.ToLower = "top" Then
                Dim addedIndex As Integer = padarraylist2.padArrayList.Add(varPad)
                ' RemoveAt shifts later items, which is harmless because Exit For follows at once;
                ' the removal stops the pad being found again or added twice.
                tempPadArrayList.padArrayList.RemoveAt(ipads)
                flagPadNameFound = True
                Exit For

            End If
        Next
        ' Without a top pad the search stops and the caller gets an empty list and a message.
        If flagPadNameFound = False Then
            padarraylist2.padArrayList.Clear()
            padarraylist2.errorString = "No top pad Port"
            ExtractPortPads = padarraylist2

            Exit Function
        End If


        'find left
        flagPadNameFound = False
        For ipads = 0 To tempPadArrayList.padArrayList.Count - 1
            varPad = CType(tempPadArrayList.padArrayList.Item(ipads), PadClass)

            If varPad.portName.ToLower = "left" Then
                Dim addedIndex As Integer = padarraylist2.padArrayList.Add(varPad)
                tempPadArrayList.padArrayList.RemoveAt(ipads)
                flagPadNameFound = True

                Exit For
            End If
        Next
        If flagPadNameFound = False Then
            padarraylist2.padArrayList.Clear()
            padarraylist2.errorString = "No left pad Port"
            ExtractPortPads = padarraylist2

            Exit Function
        End If
        ' tt counts the node pads found; the two single-match loops below cap it at 2.
        Dim tt As Integer
        tt = 0
        'find Node
        For ipads = 0 To tempPadArrayList.padArrayList.Count - 1
            varPad = CType(tempPadArrayList.padArrayList.Item(ipads), PadClass)

            If varPad.portName.ToLower = "node" Then
                tt = tt + 1
                Dim addedIndex As Integer = padarraylist2.padArrayList.Add(varPad)
                tempPadArrayList.padArrayList.RemoveAt(ipads)


                Exit For

            End If


        Next
        ' The second pass finds another node pad, because the first match was removed from the
        ' clone.
        For ipads = 0 To tempPadArrayList.padArrayList.Count - 1
            varPad = CType(tempPadArrayList.padArrayList.Item(ipads), PadClass)

            If varPad.portName.ToLower = "node" Then
                tt = tt + 1
                Dim addedIndex As Integer = padarraylist2.padArrayList.Add(varPad)
                tempPadArrayList.padArrayList.RemoveAt(ipads)

                Exit For

            End If


        Next
        ' numberOfNodes is 0, 1 or 2, matching how many node pads follow the top and left pads.
        padarraylist2.numberOfNodes = tt

        'add rest of pads
        For ipads = 0 To tempPadArrayList.padArrayList.Count - 1
            ' Whatever is left is appended in order, so no pad is dropped once top and left are
            ' found.
            varPad = CType(tempPadArrayList.padArrayList.Item(ipads), PadClass)
            padarraylist2.padArrayList.Add(varPad)
        Next
        Return padarraylist2


    End Function

    ''' <summary>
    ''' Moves every pad so that the connection point of pad padNumber lands exactly on
    ''' connectionPoint, keeping the other pads' offsets relative to it. Offsets are scaled by 10
    ''' and their Y points the other way. Returns pad 0's rectangle position.
    ''' </summary>
    Function AlignPadsToPoint(ByRef tempPartObject As partObjectClass, ByRef padNumber As Integer, ByRef connectionPoint As PointF) As PointF
        Dim varPad As PadClass
        Dim pointXY, tempPointXY As PointF

        ' The reference pad's connection offset becomes the zero of all the relative offsets.
        varPad = CType(tempPartObject.multipleDevice.padArray.padArrayList.Item(padNumber), PadClass)
        tempPointXY.X = varPad.connectionPointOffset.X
        tempPointXY.Y = varPad.connectionPointOffset.Y

        For i = 0 To tempPartObject.multipleDevice.padArray.padArrayList.Count - 1
            varPad = CType(tempPartObject.multipleDevice.padArray.padArrayList.Item(i), PadClass)


            ' Example: reference offset (1,2) and target (100,100); a rectangle offset of (3,5)
            ' gives X 100+20 = 120 and Y 100-30 = 70.
            varPad.rectangle.X = connectionPoint.X + (varPad.rectangleOffset.X - tempPointXY.X) * 10.0F
            varPad.rectangle.Y = connectionPoint.Y - (varPad.rectangleOffset.Y - tempPointXY.Y) * 10.0F

            varPad.portNamePos.X = connectionPoint.X + (varPad.portNamePosOffset.X - tempPointXY.X) * 10.0F
            varPad.portNamePos.Y = connectionPoint.Y - (varPad.portNamePosOffset.Y - tempPointXY.Y) * 10.0F

            varPad.connectionPoint.X = connectionPoint.X + (varPad.connectionPointOffset.X - tempPointXY.X) * 10.0F
            varPad.connectionPoint.Y = connectionPoint.Y - (varPad.connectionPointOffset.Y - tempPointXY.Y) * 10.0F


            tempPartObject.multipleDevice.padArray.padArrayList.Item(i) = varPad


        Next

        'length of partObject
        varPad = CType(tempPartObject.multipleDevice.padArray.padArrayList.Item(0), PadClass)
        ' The result is the first pad's rectangle corner after the move, not the target point.
        pointXY.X = varPad.rectangle.X
        pointXY.Y = varPad.rectangle.Y
        Return pointXY

    End Function
    '*************************************************************************

    '*********************************************************************
    Function AlignPadsToPointWithBounds(ByRef tempPartObject As partObjectClass, ByRef padNumber As Integer, ByRef connectionPoint As PointF) As PointF
        ' Places the pads exactly as AlignPadsToPoint does and returns pad 0's rectangle position.
        Dim varPad As PadClass
        Dim pointXY, tempPointXY As PointF

        varPad = CType(tempPartObject.multipleDevice.padArray.padArrayList.Item(padNumber), PadClass)
        tempPointXY.X = varPad.connectionPointOffset.X
        tempPointXY.Y = varPad.connectionPointOffset.Y
        ' The bounds are taken before any pad moves, so they describe the old placement.
        Dim boundingRect2 As RectangleF = BoardOperations.GetPartBounds2(tempPartObject)
        For i = 0 To tempPartObject.multipleDevice.padArray.padArrayList.Count - 1
            varPad = CType(tempPartObject.multipleDevice.padArray.padArrayList.Item(i), PadClass)


            varPad.rectangle.X = connectionPoint.X + (varPad.rectangleOffset.X - tempPointXY.X) * 10.0F
            varPad.rectangle.Y = connectionPoint.Y - (varPad.rectangleOffset.Y - tempPointXY.Y) * 10.0F

            varPad.portNamePos.X = connectionPoint.X + (varPad.portNamePosOffset.X - tempPointXY.X) * 10.0F
            varPad.portNamePos.Y = connectionPoint.Y - (varPad.portNamePosOffset.Y - tempPointXY.Y) * 10.0F

            varPad.connectionPoint.X = connectionPoint.X + (varPad.connectionPointOffset.X - tempPointXY.X) * 10.0F
            varPad.connectionPoint.Y = connectionPoint.Y - (varPad.connectionPointOffset.Y - tempPointXY.Y) * 10.0F


            tempPartObject.multipleDevice.padArray.padArrayList.Item(i) = varPad


        Next

        'length of partObject
        varPad = CType(tempPartObject.multipleDevice.padArray.padArrayList.Item(0), PadClass)
        pointXY.X = varPad.rectangle.X
        pointXY.Y = varPad.rectangle.Y
        Return pointXY

    End Function

    ''' <summary>
    ''' Sets value on every pad whose deviceNumber matches; if none match, nothing changes.
    ''' </summary>
    Sub SetPadValueByDevice(ByRef tempPartObject As partObjectClass, ByVal deviceNumber As Integer, ByVal value As Single)
        Dim varPad As PadClass

        For i = 0 To tempPartObject.multipleDevice.padArray.padArrayList.Count - 1
            varPad = CType(tempPartObject.multipleDevice.padArray.padArrayList.Item(i), PadClass)
            ' All matching pads get the same value, so every pad of a multi-pad device stays in
            ' step.
            If varPad.deviceNumber = deviceNumber Then
                varPad.value = value
                tempPartObject.multipleDevice.padArray.padArrayList.Item(i) = varPad
            End If
        Next
    End Sub

End Module
End Namespace
