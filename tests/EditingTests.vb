Imports PartLayout
Imports Selrorio

''' <summary>
''' Board editing on the main window, driven by menus, toolbar buttons and
''' mouse events on PictureBox1. Board positions are in tenths of a mm; one screen pixel is 0.498 of
''' them at zoom 1 (25 mm over 502 pixels). Library lines are chosen with BoardSteps.SelectLine,
''' which gives the line the "number M name" form the main window reads (job 15).
''' </summary>
<Collection("UI")>
Public Class EditingTests
    Private lines As LibraryLines

    Public Sub New()
        Ui.Run(Sub() BoardSteps.NewBoard())
        Ui.Run(Sub() lines = EditingSteps.AddLibrary())
        Ui.Run(Sub() EnterBoard())
    End Sub

    ''' <summary>Adds a via synthesized for 50 ohm in the Parts window; returns its library line.</summary>
    Private Shared Function AddVia() As Integer
        Return Ui.Read(Function() BoardSteps.AddPart(9, Sub(p)
                                                            p.ImpedanceTextBox.Text = "50"
                                                            p.SynthesizeButton.PerformClick()
                                                        End Sub))
    End Function

    ''' <summary>Edit>New circuit empties the board, keeps the library and puts the full-board bottom pour back.</summary>
    <Fact>
    Public Sub NewCircuitEmptiesTheBoardAndKeepsTheLibrary()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Line, 12, 12)
                   Main.NewCircuitToolStripMenuItem.PerformClick()
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.Empty(Board())
                   Assert.Equal(4, Frmmain.parts.Count)
                   Assert.Equal(4, Main.partsListBox.Items.Count)
                   ' 0..250 mirrored across the 25 mm board for the bottom layer.
                   Assert.Equal({New PointF(250, 0), New PointF(0, 0), New PointF(0, 250), New PointF(250, 250)}, Corners(Frmmain.copperPourBottom.copperArrayList).Single())
               End Sub)
    End Sub

    ''' <summary>Choosing a library line puts a copy of that part on the cursor, unconnected.</summary>
    <Fact>
    Public Sub ChoosingALibraryLinePutsThePartOnTheCursor()
        Ui.Run(Sub()
                   BoardSteps.SelectLine(lines.Line)
                   Dim cursor = Frmmain.currentpartObject
                   Dim library = DirectCast(Frmmain.parts(lines.Line), partObjectClass)
                   Assert.NotSame(library, cursor)
                   Assert.Equal(Frmmain.Microstriplinee, cursor.part.partType)
                   Assert.Equal(library.part.width, cursor.part.width)
                   Assert.Equal({0, 0, 0, 0}, {cursor.part.node1, cursor.part.node2, cursor.part.node3, cursor.part.node4})
                   Assert.True(Frmmain.LayoutBoxMain.picboxCursor)
                   BoardSteps.SelectLine(lines.Port2)
                   Assert.Equal(2, Frmmain.currentpartObject.part.portNumber(1))
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' A click places the part on the cursor where the mouse is (the part's corner at the
    ''' click) and records an undo step; a second port 1 is refused with the program's message only.
    ''' </summary>
    <Fact>
    Public Sub ClickPlacesThePartAndRefusesASecondPortOfTheSameNumber()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Line, 12, 12)
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Dim parts = Board()
                   Assert.Equal({Frmmain.Portt, Frmmain.Microstriplinee}, parts.Select(Function(p) p.partType))
                   Assert.Equal({1, 2}, parts.Select(Function(p) p.partNumber))
                   Near(New PointF(50, 50), New PointF(parts(0).positionX, parts(0).positionY))
                   Near(New PointF(120, 120), New PointF(parts(1).positionX, parts(1).positionY))
                   Assert.Equal(1, Main.undoCounter)
               End Sub)
        Ui.Run(Sub() BoardSteps.Place(lines.Port1, 5, 15))
        Assert.Equal({"36015"}, Ui.Boxes.Select(Function(b) b.Split("|"c)(1).Trim()))
        Ui.Run(Sub()
                   Assert.Equal(2, Board().Count)
                   Assert.Equal(1, Main.undoCounter)
               End Sub)
    End Sub

    ''' <summary>A lumped part gets the name box beside it (horizontal: left by the label offset X, down by offset Y); a line gets none.</summary>
    <Fact>
    Public Sub NameBoxOpensBesideALumpedPartOnly()
        Ui.Run(Sub()
                   Main.partNameTextBox.Visible = False
                   BoardSteps.Place(lines.Line, 12, 12)
                   Assert.False(Main.partNameTextBox.Visible)
                   BoardSteps.Place(lines.Lumped, 10, 15)
                   Assert.True(Main.partNameTextBox.Visible)
                   Dim part = Board().Last()
                   Assert.Equal(Frmmain.Lumpedd, part.partType)
                   Assert.False(part.orientationVertical)
                   Dim x = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseX(part.positionX) - part.drawDescripitonStringOffsetPosHorizontal.X) + Main.PictureBox1.Left
                   Dim y = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseY(part.positionY) + part.drawDescripitonStringOffsetPosHorizontal.Y) + Main.PictureBox1.Top
                   Assert.Equal(New Point(x, y), Main.partNameTextBox.Location)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Enter in the name box names the selected part (the one just placed) and hides the box.</summary>
    <Fact>
    Public Sub EnterInTheNameBoxNamesThePartJustPlaced()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Lumped, 10, 15)
                   Main.partNameTextBox.Text = "R7"
                   PressEnter(Main.partNameTextBox)
                   Assert.False(Main.partNameTextBox.Visible)
                   Assert.Equal("R7", Board().Single().drawDescriptionString)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>With the cursor off a click on a part copies it to the cursor, selects its library line and fills the Properties window (position in mm, Y from the bottom edge).</summary>
    <Fact>
    Public Sub ClickWithCursorOffPicksUpThePartAndFillsTheProperties()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Port2, 15, 5)
                   BoardSteps.SelectLine(lines.Line)
                   Main.CursorOffToolStripButton.PerformClick()
                   ClickAt(14.8, 4.8)
                   Dim properties = Main.propertiesDataForm
                   Assert.Equal(2, Frmmain.currentpartObject.part.portNumber(1))
                   Assert.Equal(lines.Port2, Main.partsListBox.SelectedIndex)
                   Assert.Equal({"2", "2"}, {properties.partNumberTextBox.Text, properties.PortNumberTextBox.Text})
                   Assert.InRange(CSng(properties.XPosTextBox.Text), 14.95, 15.05)
                   Assert.InRange(CSng(properties.YPosTextBox.Text), 19.95, 20.05)
                   Assert.Equal(2, Board().Count)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>A line placed lengthwise (horizontal) gets its two end nodes, a line's length apart, as a vertical one does.</summary>
    <Fact>
    Public Sub PlacedHorizontalLineGetsItsEndNodes()
        Ui.Run(Sub()
                   BoardSteps.SelectLine(lines.Line)
                   Frmmain.currentpartObject.part.orientationVertical = False
                   BoardSteps.Place(lines.Line, 12, 12)
               End Sub)
        Ui.Run(Sub()
                   Dim line = Board().Single()
                   Assert.False(line.orientationVertical)
                   Assert.Equal(line.nodePosition1.Y, line.nodePosition2.Y)
                   Assert.InRange(Math.Abs(line.nodePosition2.X - line.nodePosition1.X), line.length * 10000 - 1, line.length * 10000 + 1)
               End Sub)
    End Sub

    ''' <summary>A right click turns the part on the cursor: a lumped part flips orientation, a port steps its rotation by a quarter turn.</summary>
    <Fact>
    Public Sub RightClickTurnsThePartOnTheCursor()
        Ui.Run(Sub()
                   BoardSteps.SelectLine(lines.Lumped)
                   ClickAt(10, 10, MouseButtons.Right)
                   Assert.True(Frmmain.currentpartObject.part.orientationVertical)
                   BoardSteps.SelectLine(lines.Port1)
                   Assert.Equal(5, Frmmain.currentpartObject.part.rotation)
                   ClickAt(10, 10, MouseButtons.Right)
                   Assert.Equal(7, Frmmain.currentpartObject.part.rotation)
                   Assert.False(Frmmain.currentpartObject.part.orientationVertical)
                   ClickAt(10, 10, MouseButtons.Right)
                   Assert.Equal(1, Frmmain.currentpartObject.part.rotation)
                   Assert.Empty(Board())
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>With the cursor off a right click deletes the part under it and renumbers the rest; on empty board it deletes nothing.</summary>
    <Fact>
    Public Sub RightClickWithCursorOffDeletesThePartUnderIt()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Port2, 15, 5)
                   BoardSteps.Place(lines.Line, 12, 12)
                   Main.CursorOffToolStripButton.PerformClick()
                   ClickAt(20, 20, MouseButtons.Right)
                   Assert.Equal(3, Board().Count)
                   ClickAt(4.8, 4.8, MouseButtons.Right)
                   Dim parts = Board()
                   Assert.Equal({2, Nothing}, {parts(0).portNumber(1), parts(1).portNumber(1)})
                   Assert.Equal({1, 2}, parts.Select(Function(p) p.partNumber))
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' The renumbering of a right click with the cursor off keeps vias that shared a number
    ''' paired, even when a via's new number was another via's old one.
    ''' </summary>
    <Fact>
    Public Sub RenumberingKeepsPairedViasTogether()
        Dim via = AddVia()
        Ui.Run(Sub()
                   Main.partsFrm.Hide()
                   BoardSteps.Place(via, 5, 5)
                   BoardSteps.Place(lines.Line, 12, 12)
                   BoardSteps.Place(via, 20, 20)
                   BoardSteps.Place(via, 5, 20)
                   ' The first and last vias are a pair, as the Properties window can number them.
                   For Each numbered In {0, 1, 2, 3}.Zip({2, 3, 1, 2}, Function(i, n) New With {i, n})
                       CType(Frmmain.boardComponentsTop(numbered.i), partObjectClass).part.partNumber = numbered.n
                   Next
                   Main.CursorOffToolStripButton.PerformClick()
                   ClickAt(24, 24, MouseButtons.Right)
                   Assert.Equal({1, 2, 3, 1}, Board().Select(Function(p) p.partNumber))
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Toolbar: Copy takes the parts touched by the two-click rectangle; Paste puts copies
    ''' at the click, the first part's corner on it and the others at their old offsets (line 70
    ''' units right and down of the port).
    ''' </summary>
    <Fact>
    Public Sub CopyAndPasteCopyTheRegionToTheClick()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Line, 12, 12)
                   BoardSteps.Place(lines.Port2, 20, 20)
                   Main.CopyToolStripButton.PerformClick()
                   ClickAt(3, 2)
                   ClickAt(16, 14)
                   Assert.Equal(2, Frmmain.clipBoard.multipleDevice.partArray.Count)
                   Main.PasteToolStripButton.PerformClick()
                   MoveTo(6, 17)
                   ClickAt(6, 17)
                   Dim parts = Board()
                   Assert.Equal(5, parts.Count)
                   Assert.Equal({Frmmain.Portt, Frmmain.Microstriplinee}, {parts(3).partType, parts(4).partType})
                   Near(New PointF(60, 170), New PointF(parts(3).positionX, parts(3).positionY))
                   Near(New PointF(parts(1).positionX - parts(0).positionX, parts(1).positionY - parts(0).positionY), New PointF(parts(4).positionX - parts(3).positionX, parts(4).positionY - parts(3).positionY))
                   Near(New PointF(50, 50), New PointF(parts(0).positionX, parts(0).positionY))
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>A junction between a radial stub and a line is as wide as the mean of the stub's 1.7 mm, taken in metres, and the line's 2 mm.</summary>
    <Fact>
    Public Sub JunctionBesideARadialStubTakesTheStubWidthInMetres()
        Ui.Run(Sub()
                   Dim make = Function(type As String, number As Integer, width As Single, node As Integer)
                                  Dim p As New partObjectClass
                                  p.part.partType = type : p.part.partNumber = number : p.part.width = width
                                  p.part.numberOfPorts = 1 : p.part.node1 = node
                                  Return p
                              End Function
                   Dim junction = make(Frmmain.Junctionn, 1, 0.002F, 5)
                   junction.part.node2 = 6 : junction.part.node3 = 7
                   Frmmain.boardComponentsTop.AddRange({junction, make(Frmmain.Radial_Stubb, 2, 1.7F, 5), make(Frmmain.Microstriplinee, 3, 0.002F, 6), make(Frmmain.Microstriplinee, 4, 0.002F, 7)})
                   Dim rect = Frmmain.LayoutBoxMain.ReturnJunctionRectangle(junction.part, New RectangleF(0, 0, 1, 1), 1, 1)
                   Frmmain.boardComponentsTop.Clear()
                   Assert.Equal(0.00185, CDbl(rect.Width), 6)
               End Sub)
    End Sub

    ''' <summary>Copying a via leaves every part on the board: a via's unconnected node 5 matches no part.</summary>
    <Fact>
    Public Sub CopyOfAViaLeavesTheBoardWhole()
        Dim via = AddVia()
        Ui.Run(Sub()
                   Main.partsFrm.Hide()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Line, 12, 12)
                   BoardSteps.Place(via, 20, 20)
                   Main.CopyToolStripButton.PerformClick()
                   ClickAt(17, 17)
                   ClickAt(21, 21)
                   Assert.Single(Frmmain.clipBoard.multipleDevice.partArray)
                   Assert.Equal({Frmmain.Portt, Frmmain.Microstriplinee, Frmmain.Viass}, Board().Select(Function(p) p.partType))
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Edit menu: Cut removes the parts in the rectangle; Paste brings them back at the left click (a right click pastes nothing).</summary>
    <Fact>
    Public Sub CutAndPasteMoveTheRegion()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Line, 12, 12)
                   BoardSteps.Place(lines.Port2, 20, 20)
                   Main.CutToolStripMenuItem.PerformClick()
                   ClickAt(3, 2)
                   ClickAt(16, 14)
                   Assert.Equal({Frmmain.Portt}, Board().Select(Function(p) p.partType))
                   Main.PasteToolStripMenuItem.PerformClick()
                   MoveTo(8, 3)
                   ClickAt(8, 3, MouseButtons.Right)
                   Assert.Single(Board())
                   ClickAt(8, 3)
                   Dim parts = Board()
                   Assert.Equal({2, 1, Nothing}, parts.Select(Function(p) p.portNumber(1)))
                   Near(New PointF(80, 30), New PointF(parts(1).positionX, parts(1).positionY))
                   Near(New PointF(150, 100), New PointF(parts(2).positionX, parts(2).positionY))
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Undo steps back one placement, Redo forward again; Redo at the newest step stays
    ''' there; Undo goes back to the first placement, then to the empty board.
    ''' </summary>
    <Fact>
    Public Sub UndoAndRedoStepThroughThePlacements()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Port2, 15, 5)
                   BoardSteps.Place(lines.Line, 12, 12)
                   Main.UndoToolStripButton.PerformClick()
                   Assert.Equal({Frmmain.Portt, Frmmain.Portt}, Board().Select(Function(p) p.partType))
                   Main.ReDoToolStripButton.PerformClick()
                   Assert.Equal(3, Board().Count)
                   Main.ReDoToolStripButton.PerformClick()
                   Assert.Equal(3, Board().Count)
                   Assert.Equal(2, Main.undoCounter)
                   Assert.Equal(4, Frmmain.parts.Count)
                   Main.UndoToolStripButton.PerformClick()
                   Main.UndoToolStripButton.PerformClick()
                   Assert.Equal({Frmmain.Portt}, Board().Select(Function(p) p.partType))
                   Main.UndoToolStripButton.PerformClick()
                   Assert.Empty(Board())
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Zoom in (toolbar, then menu) scales the board picture by 1.5 each; zoom out (menu, toolbar) returns to 800 pixels and 502.</summary>
    <Fact>
    Public Sub ZoomScalesTheBoardByOneAndAHalf()
        Try
            Ui.Run(Sub()
                       Main.ZoomPlusToolStripButton.PerformClick()
                       Assert.Equal(1.5F, Frmmain.LayoutBoxMain.zoom)
                       Assert.Equal(New Size(1200, 1200), Main.PictureBox1.Size)
                       Assert.Equal(753, Frmmain.LayoutBoxMain.boardRectangle.Width)
                       Assert.EndsWith("Zoom: 1.5", Main.PositionToolStripStatusLabel.Text)
                       Main.InToolStripMenuItem1.PerformClick()
                       Assert.Equal(2.25F, Frmmain.LayoutBoxMain.zoom)
                       Main.OutToolStripMenuItem1.PerformClick()
                       Main.ZoomMinusToolStripButton.PerformClick()
                       Assert.Equal(1.0F, Frmmain.LayoutBoxMain.zoom, 4)
                       Assert.Equal(New Size(800, 800), Main.PictureBox1.Size)
                       Assert.Equal(502, Frmmain.LayoutBoxMain.boardRectangle.Width)
                   End Sub)
            Assert.Empty(Ui.Boxes)
        Finally
            Ui.Run(AddressOf ZoomBack)
        End Try
    End Sub

    ''' <summary>Cursor on/off from the toolbar and the Edit menu; with it off a click places nothing.</summary>
    <Fact>
    Public Sub CursorOnAndOffFromToolbarAndMenu()
        Ui.Run(Sub()
                   BoardSteps.SelectLine(lines.Port1)
                   Main.OffToolStripMenuItem1.PerformClick()
                   Assert.Equal({False, True, False}, {Frmmain.LayoutBoxMain.picboxCursor, Main.OffToolStripMenuItem1.Checked, Main.OnToolStripMenuItem1.Checked})
                   ClickAt(10, 10)
                   Assert.Empty(Board())
                   Main.CursorOnToolStripButton.PerformClick()
                   Assert.Equal({True, False, True}, {Frmmain.LayoutBoxMain.picboxCursor, Main.OffToolStripMenuItem1.Checked, Main.OnToolStripMenuItem1.Checked})
                   Assert.Equal(Frmmain.CopyCutEnum.paste, Frmmain.copyCut)
                   Main.CursorOffToolStripButton.PerformClick()
                   Assert.Equal(Frmmain.CopyCutEnum.none, Frmmain.copyCut)
                   Main.OnToolStripMenuItem1.PerformClick()
                   Assert.True(Frmmain.LayoutBoxMain.picboxCursor)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' In diagonal mode two clicks on port nodes make a line from node to node: added to
    ''' library and board, its ends sharing fresh node numbers with the ports. Its outline runs from
    ''' the first node's edge (port width across) to the second's, relative to point2.
    ''' </summary>
    <Fact>
    Public Sub DiagonalLineJoinsTwoNodes()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Port2, 15, 10)
                   Main.DiagonalMicrostiplineToolStripButton.PerformClick()
                   Dim n1 = Board()(0).nodePosition1, n2 = Board()(1).nodePosition1
                   ClickNode(n1)
                   ClickNode(n2)
                   Dim parts = Board()
                   Dim line = parts(2)
                   Assert.Equal(Frmmain.DiagonalMicrostriplinee, line.partType)
                   Assert.Equal(5, Frmmain.parts.Count)
                   Assert.Equal(5, Main.partsListBox.Items.Count)
                   Assert.Equal({parts(0).node1, parts(1).node1}, {line.node1, line.node2})
                   Assert.NotEqual(line.node1, line.node2)
                   Assert.True(line.node1 > 0 AndAlso line.node2 > 0)
                   ' Half the 0.797 mm port width is 3.98 units; node 1 is 100.1 left of and 50.2 above node 2.
                   Dim h = parts(0).width * 5000, d = n2 - New SizeF(n1)
                   Near(New PointF(n1.X + h, n1.Y), New PointF(line.positionX, line.positionY))
                   NearAll({New PointF(-2 * h, 0), New PointF(0, 0), d, New PointF(d.X - 2 * h, d.Y)}, {line.point1, line.point2, line.point3, line.point4})
                   Assert.Equal(d.X / 10000, line.length, 6)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Ends of different orientation (a port turned horizontal) give the program's message.</summary>
    <Fact>
    Public Sub DiagonalLineNeedsEndsOfOneOrientation()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.SelectLine(lines.Port2)
                   ClickAt(15, 10, MouseButtons.Right)
                   ClickAt(15, 10)
                   Assert.False(Board()(1).orientationVertical)
                   Main.DiagonalMicrostiplineToolStripButton.PerformClick()
                   ClickNode(Board()(0).nodePosition1)
                   ClickNode(Board()(1).nodePosition1)
                   Assert.Equal("CAN_ONLY_CONNECT_TO_SIMILAR_LINES", Main.MessageRichTextBox.Text)
                   Assert.Equal({0, 0}, Board().Take(2).Select(Function(p) p.node1))
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Edit>Flip vertical and Flip horizontal mirror the diagonal line picked up from the
    ''' board (points relative to point2; h = half the end width, d = node 2 - node 1):
    ''' vertical gives 1 (2h, 0), 3 (-dX, dY), 4 (2h - dX, dY), rotation 5; horizontal then gives
    ''' 1 (-2h, 0), 3 (-dX, -dY), 4 (-2h - dX, -dY), rotation 3. A port on the cursor is left alone.
    ''' </summary>
    <Fact>
    Public Sub FlipMirrorsTheDiagonalLineOnTheCursor()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Port2, 15, 10)
                   Dim n1 = Board()(0).nodePosition1, n2 = Board()(1).nodePosition1
                   Dim h = Board()(0).width * 5000, d = n2 - New SizeF(n1)
                   Main.DiagonalMicrostiplineToolStripButton.PerformClick()
                   ClickNode(n1)
                   ClickNode(n2)
                   Main.DiagonalMicrostiplineToolStripButton.PerformClick()
                   Main.CursorOffToolStripButton.PerformClick()
                   ClickAt((n1.X + n2.X) / 20, (n1.Y + n2.Y) / 20)
                   Dim cursor = Frmmain.currentpartObject.part
                   Assert.Equal(Frmmain.DiagonalMicrostriplinee, cursor.partType)
                   Main.FlipVerticalToolStripMenuItem.PerformClick()
                   cursor = Frmmain.currentpartObject.part
                   Assert.Equal(5, cursor.rotation)
                   NearAll({New PointF(2 * h, 0), New PointF(2 * h - d.X, d.Y), New PointF(-d.X, d.Y)}, {cursor.point1, cursor.point4, cursor.point3})
                   Main.FlipHorizontalToolStripMenuItem.PerformClick()
                   cursor = Frmmain.currentpartObject.part
                   Assert.Equal(3, cursor.rotation)
                   NearAll({New PointF(-2 * h, 0), New PointF(-2 * h - d.X, -d.Y), New PointF(-d.X, -d.Y)}, {cursor.point1, cursor.point4, cursor.point3})
                   BoardSteps.SelectLine(lines.Port1)
                   Main.FlipVerticalToolStripMenuItem.PerformClick()
                   Assert.Equal(5, Frmmain.currentpartObject.part.rotation)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>In join mode a click on one node and then another gives both one new node number and ends the mode; clicks beside any node hold nothing.</summary>
    <Fact>
    Public Sub JoinNodesGivesTwoNodesOneNumber()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Port2, 15, 5)
                   Main.JoinNodesToolStripButton.PerformClick()
                   Assert.Equal(Frmmain.PictureBoxMode.joinNodesFlag, Frmmain.PictureBox1mode)
                   ClickAt(20, 20)
                   ClickNode(Board()(0).nodePosition1)
                   ClickAt(20, 20)
                   Assert.Equal({0, 0}, Board().Select(Function(p) p.node1))
                   ClickNode(Board()(1).nodePosition1)
                   Assert.Equal(Frmmain.PictureBoxMode.none, Frmmain.PictureBox1mode)
                   Dim nodes = Board().Select(Function(p) p.node1).ToList()
                   Assert.True(nodes(0) > 0)
                   Assert.Equal(nodes(0), nodes(1))
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>A node picked before join mode is left is dropped: the next join writes no old copy of its part back.</summary>
    <Fact>
    Public Sub JoinNodesForgetsThePickOfAnEarlierJoinMode()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   BoardSteps.Place(lines.Port2, 15, 5)
                   BoardSteps.Place(lines.Line, 12, 12)
                   Main.JoinNodesToolStripButton.PerformClick()
                   ClickNode(Board()(0).nodePosition1)
                   Main.JoinNodesToolStripButton.PerformClick()
                   Main.CursorOffToolStripButton.PerformClick()
                   ClickAt(4.8, 4.8, MouseButtons.Right)
                   Main.JoinNodesToolStripButton.PerformClick()
                   ClickNode(Board()(1).nodePosition1)
                   Assert.Equal({2, Nothing}, Board().Select(Function(p) p.portNumber(1)))
                   Assert.Equal({0, 0}, Board().Select(Function(p) p.node1))
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>The stretch button switches line-stretch mode on and off and leaves the other modes off (the node pick itself is blocked, see the report).</summary>
    <Fact>
    Public Sub StretchButtonSwitchesLineStretchMode()
        Ui.Run(Sub()
                   Main.ShowConnectedNodesToolStripButton.PerformClick()
                   Main.LineStretchToolStripButton.PerformClick()
                   Assert.Equal({True, False}, {Frmmain.lineStretchFlag, Frmmain.showConnectedNodesFlag})
                   Main.LineStretchToolStripButton.PerformClick()
                   Assert.False(Frmmain.lineStretchFlag)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Show connected nodes draws the cross of an unconnected node in the active colour, and back when switched off.</summary>
    <Fact>
    Public Sub ShowConnectedNodesMarksTheOpenNodes()
        Ui.Run(Sub()
                   BoardSteps.Place(lines.Port1, 5, 5)
                   Main.CursorOffToolStripButton.PerformClick()
                   Dim node = Frmmain.LayoutBoxMain.ConvertBoardPosToMousePointF(Board()(0).nodePosition1)
                   Main.ShowConnectedNodesToolStripButton.PerformClick()
                   Assert.True(Frmmain.showConnectedNodesFlag)
                   Assert.Equal(Frmmain.connectingCrossesActive.Color.ToArgb(), WindowsSteps.PaintedPixel(Main.PictureBox1, CInt(node.X), CInt(node.Y)).ToArgb())
                   Main.ShowConnectedNodesToolStripButton.PerformClick()
                   Assert.False(Frmmain.showConnectedNodesFlag)
                   Assert.NotEqual(Frmmain.connectingCrossesActive.Color.ToArgb(), WindowsSteps.PaintedPixel(Main.PictureBox1, CInt(node.X), CInt(node.Y)).ToArgb())
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Copper pour: click, move, click and a click off the pour save a copper rectangle
    ''' (5,5)-(10,8) mm; the board-colour pour goes to its own list; a click inside a pour picks it
    ''' up and it moves with the mouse (1 mm right and down); a drag point stretches its right edge.
    ''' </summary>
    <Fact>
    Public Sub CopperPourDrawsMovesAndResizesRectangles()
        Ui.Run(Sub()
                   Main.CopperPourToolStripButton.PerformClick()
                   ClickAt(5, 5)
                   MouseAt("OnMouseMove", 10, 8)
                   ClickAt(10, 8)
                   ClickAt(22, 22)
                   Main.BoardColourToolStripMenuItem.PerformClick()
                   ClickAt(12, 5)
                   MouseAt("OnMouseMove", 14, 9)
                   ClickAt(14, 9)
                   ClickAt(22, 22)
                   Dim pour = Corners(Frmmain.copperPourTop.copperArrayList).Single()
                   Near(New PointF(50, 50), pour(0))
                   Near(New PointF(100, 80), pour(2))
                   Assert.Equal({pour(0).X, pour(2).Y}, {pour(3).X, pour(3).Y})
                   Dim board = Corners(Frmmain.copperPourTop.boardArrayList).Single()
                   Near(New PointF(120, 50), board(0))
                   Near(New PointF(140, 90), board(2))
                   Main.CopperColourToolStripMenuItem.PerformClick()
                   ClickAt(7, 6)
                   MouseAt("OnMouseMove", 8, 7)
                   ClickAt(8, 7)
                   Dim dragPoint = Frmmain.copperPour.dragPoints(1)
                   ClickNode(dragPoint)
                   MouseAt("OnMouseMove", 16, dragPoint.Y / 10)
                   ClickAt(16, dragPoint.Y / 10)
                   ClickAt(22, 22)
                   Dim moved = Corners(Frmmain.copperPourTop.copperArrayList).Single()
                   Near(New PointF(pour(0).X + 10, pour(0).Y + 10), moved(0))
                   Near(New PointF(160, pour(2).Y + 10), moved(2))
                   Assert.Single(Frmmain.copperPourTop.boardArrayList)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Single vias go where clicked; the via grid asks for its spacing ("X,Y" mm, the
    ''' offered 1,1 taken) and fills the dragged rectangle (2,10)-(9,15) mm: columns from 1 mm in
    ''' to the far edge (7) by rows (4), each via moved by its diameter (0.4 mm); Cancel keeps the spacing.
    ''' </summary>
    <Fact>
    Public Sub ViasGoWhereClickedAndInAGrid()
        Dim via As Integer
        Ui.Run(Sub() via = BoardSteps.AddPart(9, Sub(p)
                                                    p.ImpedanceTextBox.Text = "50"
                                                    p.SynthesizeButton.PerformClick()
                                                    p.LumpedTextBox.Text = "0.4"
                                                End Sub))
        Ui.Run(Sub()
                   Main.partsFrm.Hide()
                   Main.CopperPourToolStripButton.PerformClick()
                   BoardSteps.SelectLine(via)
                   Main.ViasToolStripMenuItem.PerformClick()
                   ClickAt(3, 20)
                   ClickAt(6, 20)
                   Dim vias = Frmmain.copperPourTop.viasArraylist.Cast(Of partObjectClass)().ToList()
                   Near(New PointF(30, 200), New PointF(vias(0).part.positionX, vias(0).part.positionY))
                   Near(New PointF(60, 200), New PointF(vias(1).part.positionX, vias(1).part.positionY))
                   Main.ViasMultipleToolStripMenuItem.PerformClick()
                   ClickAt(2, 10)
               End Sub)
        Assert.Equal("Vias | 1,1 | OK | Cancel | Enter separation between two vias", Ui.Boxes.Single())
        Ui.Run(Sub()
                   Assert.Equal(New PointF(1, 1), Frmmain.viasSeparation)
                   MouseAt("OnMouseMove", 9, 15)
                   ClickAt(9, 15)
                   ClickAt(22, 22)
                   Dim grid = Frmmain.copperPourTop.viasArraylist.Cast(Of partObjectClass)().Skip(2).Select(Function(v) New PointF(v.part.positionX, v.part.positionY)).ToList()
                   Assert.Equal(28, grid.Count)
                   Near(New PointF(30 + 4, 110 + 4), grid(0))
                   Near(New PointF(90 + 4, 140 + 4), grid(27))
                   Assert.Equal(10, grid(1).X - grid(0).X, 3)
                   ClickAt(2, 10)
               End Sub, answerWith:=Sub(box) Ui.FindAll(Of Button)(box).First(Function(b) b.Text = "Cancel").PerformClick())
        Assert.Single(Ui.Boxes)
        Assert.Equal(New PointF(1, 1), Frmmain.viasSeparation)
        Ui.Run(Sub() Main.CopperPourToolStripButton.PerformClick())
    End Sub

    ''' <summary>Bottom mirrors parts, pours and vias across the 25 mm board (x to 250 - x) once; Top mirrors them back.</summary>
    <Fact>
    Public Sub BottomLayerMirrorsPartsPoursAndVias()
        Dim via = AddVia()
        Ui.Run(Sub()
                   Main.partsFrm.Hide()
                   BoardSteps.Place(lines.Line, 12, 12)
                   Main.CopperPourToolStripButton.PerformClick()
                   ClickAt(5, 5)
                   MouseAt("OnMouseMove", 10, 8)
                   ClickAt(10, 8)
                   ClickAt(22, 22)
                   BoardSteps.SelectLine(via)
                   Main.ViasToolStripMenuItem.PerformClick()
                   ClickAt(3, 20)
                   Main.CopperPourToolStripButton.PerformClick()
                   Dim line = Board()(0).positionX, pour = Corners(Frmmain.copperPourTop.copperArrayList)(0)(0).X
                   Dim viaX = DirectCast(Frmmain.copperPourTop.viasArraylist(0), partObjectClass).part.positionX
                   Main.BottomToolStripMenuItem1.PerformClick()
                   Main.BottomToolStripMenuItem1.PerformClick()
                   Assert.False(Frmmain.TopLayerFlag)
                   Assert.Same(Frmmain.copperPourBottom, Frmmain.copperPour)
                   Assert.Equal(250 - pour, Corners(Frmmain.copperPourTop.copperArrayList)(0)(0).X, 3)
                   Assert.Equal(250 - viaX, DirectCast(Frmmain.copperPourTop.viasArraylist(0), partObjectClass).part.positionX, 3)
                   Assert.NotEqual(line, Board()(0).positionX)
                   Main.TopToolStripMenuItem1.PerformClick()
                   Assert.True(Frmmain.TopLayerFlag)
                   Assert.Equal(pour, Corners(Frmmain.copperPourTop.copperArrayList)(0)(0).X, 3)
                   Assert.Equal(viaX, DirectCast(Frmmain.copperPourTop.viasArraylist(0), partObjectClass).part.positionX, 3)
                   Assert.Equal(line, Board()(0).positionX, 3)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Moving the mouse shows the position under it in mm (Y from the bottom edge) and the zoom; the board is painted in the board colour.</summary>
    <Fact>
    Public Sub MouseMoveShowsThePositionUnderIt()
        Ui.Run(Sub()
                   Main.CursorOffToolStripButton.PerformClick()
                   MouseAt("OnMouseMove", 10, 5)
                   ' "35943" X "35950" Y "35965" zoom, the three labels being placeholders.
                   Dim parts = Main.PositionToolStripStatusLabel.Text.Split({"35943", "35950", "35965"}, StringSplitOptions.RemoveEmptyEntries)
                   Assert.InRange(CSng(parts(0)), 9.95, 10.05)
                   Assert.InRange(CSng(parts(1)), 19.95, 20.05)
                   Assert.Equal("1", parts(2))
                   Dim board = Frmmain.LayoutBoxMain.boardRectangle
                   Assert.Equal(Frmmain.boardBrush.Color.ToArgb(), WindowsSteps.PaintedPixel(Main.PictureBox1, board.X + 3, board.Bottom - 3).ToArgb())
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>In pour mode a mouse within 30 pixels of the panel's right edge scrolls the view one pixel right.</summary>
    <Fact>
    Public Sub PourDragScrollsAtThePanelEdge()
        Try
            Ui.Run(Sub()
                       Main.ZoomPlusToolStripButton.PerformClick()
                       Main.ZoomPlusToolStripButton.PerformClick()
                       Main.CopperPourToolStripButton.PerformClick()
                       Dim before = Main.Panel1.AutoScrollPosition
                       WindowsSteps.Raise(Main.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, Main.Panel1.Width - 10 - before.X, 300 - before.Y, 0))
                       Assert.Equal(New Point(before.X - 1, before.Y), Main.Panel1.AutoScrollPosition)
                       Main.CopperPourToolStripButton.PerformClick()
                   End Sub)
            Assert.Empty(Ui.Boxes)
        Finally
            Ui.Run(AddressOf ZoomBack)
        End Try
    End Sub

    ''' <summary>Enter in each of the sweep and scale boxes moves the focus to the parts list.</summary>
    <Theory>
    <InlineData("StartFrequencyTextBox")>
    <InlineData("StopFrequencyTextBox")>
    <InlineData("NoOfPointsTextBox")>
    <InlineData("MaxdBTextBox")>
    <InlineData("MindBTextBox")>
    Public Sub EnterMovesTheFocusToThePartsList(ByVal box As String)
        Ui.Run(Sub()
                   Dim textBox = DirectCast(GetType(Frmmain).GetProperty(box, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(Main), TextBox)
                   textBox.Focus()
                   PressEnter(textBox)
                   Assert.True(Main.partsListBox.Focused)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub
End Class
