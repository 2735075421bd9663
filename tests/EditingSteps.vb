Imports PartLayout
Imports Selrorio

''' <summary>
''' Steps for the board editing tests: the user's mouse and keys on the main window's board
''' (PictureBox1), at board positions in mm from its top-left corner. Call them inside Ui.Run.
''' </summary>
Friend Module EditingSteps
    ''' <summary>Library lines made by AddLibrary.</summary>
    Friend Structure LibraryLines
        Dim Port1, Port2, Line, Lumped As Integer
    End Structure

    ''' <summary>Puts port 1, port 2, a 50 ohm line (60 degrees at 5 GHz, 5.37 mm) and a 50 ohm lumped part into the library; the Parts window is hidden again.</summary>
    Friend Function AddLibrary() As LibraryLines
        Dim lines As New LibraryLines With {.Port1 = BoardSteps.AddPort(1), .Port2 = BoardSteps.AddPort(2), .Line = BoardSteps.AddMicrostrip(50, 5),
                                            .Lumped = BoardSteps.AddPart(0, Sub(p) p.LumpedTextBox.Text = "50R")}
        Main.partsFrm.Hide()
        Return lines
    End Function

    ''' <summary>The mouse enters the board, as it does before a user moves or clicks on it.</summary>
    Friend Sub EnterBoard()
        WindowsSteps.Raise(Main.PictureBox1, "OnMouseEnter", EventArgs.Empty)
    End Sub

    ''' <summary>Raises PictureBox1's mouse event (OnMouseMove, OnMouseDown, ...) at board (x, y) mm.</summary>
    Friend Sub MouseAt(ByVal onMethod As String, ByVal xMm As Single, ByVal yMm As Single, Optional ByVal button As MouseButtons = MouseButtons.None)
        Dim x = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseX(xMm * 10))
        Dim y = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseY(yMm * 10))
        WindowsSteps.Raise(Main.PictureBox1, onMethod, New MouseEventArgs(button, If(button = MouseButtons.None, 0, 1), x, y, 0))
    End Sub

    ''' <summary>Moves the mouse to (x, y) mm: two steps on the way and the last at the point, each repainting the board.</summary>
    Friend Sub MoveTo(ByVal xMm As Single, ByVal yMm As Single)
        For i = 2 To 0 Step -1
            MouseAt("OnMouseMove", xMm - i, yMm - i)
        Next
    End Sub

    ''' <summary>A user's click at (x, y) mm: move there, press, click, release.</summary>
    Friend Sub ClickAt(ByVal xMm As Single, ByVal yMm As Single, Optional ByVal button As MouseButtons = MouseButtons.Left)
        MouseAt("OnMouseMove", xMm, yMm)
        For Each onMethod In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            MouseAt(onMethod, xMm, yMm, button)
        Next
    End Sub

    ''' <summary>Clicks a node position (board units, tenths of a mm).</summary>
    Friend Sub ClickNode(ByVal node As PointF, Optional ByVal button As MouseButtons = MouseButtons.Left)
        ClickAt(node.X / 10, node.Y / 10, button)
    End Sub

    Friend Sub PressEnter(ByVal c As Control)
        WindowsSteps.Raise(c, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>The parts on the board, in board order.</summary>
    Friend Function Board() As List(Of partClass)
        Return Frmmain.boardComponentsTop.Cast(Of partObjectClass)().Select(Function(p) p.part).ToList()
    End Function

    ''' <summary>The first four corners of each pour in the list.</summary>
    Friend Function Corners(ByVal pours As ArrayList) As List(Of PointF())
        Return pours.Cast(Of PointF())().Select(Function(p) p.Take(4).ToArray()).ToList()
    End Function

    ''' <summary>Asserts two board points agree within one screen pixel (0.5 board units at zoom 1).</summary>
    Friend Sub Near(ByVal expected As PointF, ByVal actual As PointF)
        Assert.InRange(actual.X, expected.X - 0.5F, expected.X + 0.5F)
        Assert.InRange(actual.Y, expected.Y - 0.5F, expected.Y + 0.5F)
    End Sub

    ''' <summary>Zooms out with the toolbar button until the zoom is back at 1, for the tests that follow.</summary>
    Friend Sub ZoomBack()
        While Frmmain.LayoutBoxMain.zoom > 1.01F
            Main.ZoomMinusToolStripButton.PerformClick()
        End While
    End Sub

    Friend Sub NearAll(ByVal expected As PointF(), ByVal actual As PointF())
        Assert.Equal(expected.Length, actual.Length)
        For i = 0 To expected.Length - 1
            Near(expected(i), actual(i))
        Next
    End Sub
End Module
