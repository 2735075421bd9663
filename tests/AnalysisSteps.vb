Imports PartLayout
Imports Selrorio

''' <summary>Steps for the analysis and view tests: a circuit built on the board, mouse on the plots. Call inside Ui.Run.</summary>
Friend Module AnalysisSteps
    ''' <summary>
    ''' New board with port 1, a 50 ohm line (60 degrees at 5 GHz, 5.37 mm) and port 2, placed upright
    ''' end to end and joined with the Join nodes tool (library lines 0, 1, 2; board parts 0, 1, 2).
    ''' Upright, because a line placed across records no node positions (PlotWindow.HorizontalComponent.vb
    ''' DrawHorizontalComponent waits for "Odd"/"Even") and placement does not snap to a node under the
    ''' placeholder strings (PlotWindow.OpenCircuit.vb saveCursorPosition), so the nodes are joined by hand.
    ''' </summary>
    Friend Sub BuildLineBetweenPorts()
        BoardSteps.NewBoard()
        BoardSteps.AddPort(1)
        BoardSteps.AddMicrostrip(50, 5)
        BoardSteps.AddPort(2)
        BoardSteps.Place(0, 12, 5)
        PlaceNodeOn(1, Node(0, 1), rotate:=True)
        PlaceNodeOn(2, Node(1, 2))
        Join(Node(1, 1))
        Join(Node(1, 2))
    End Sub

    ''' <summary>Node 1 or 2 of board part <paramref name="index"/>, in board units (tenths of mm).</summary>
    Friend Function Node(ByVal index As Integer, ByVal n As Integer) As PointF
        Dim p = CType(Frmmain.boardComponentsTop(index), partObjectClass).part
        Return If(n = 1, p.nodePosition1, p.nodePosition2)
    End Function

    ''' <summary>Puts library line <paramref name="line"/> on the cursor (turned upright with a right click if asked) and clicks where its node 1 falls on <paramref name="target"/>.</summary>
    Friend Sub PlaceNodeOn(ByVal line As Integer, ByVal target As PointF, Optional ByVal rotate As Boolean = False)
        BoardSteps.SelectLine(line)
        MoveOnBoard(120, 120)
        If rotate Then
            WindowsSteps.ClickBoard(X(120), Y(120), MouseButtons.Right)
            MoveOnBoard(120, 120)
        End If
        Dim np = Frmmain.currentpartObject.part.nodePosition1
        MoveOnBoard(120 + target.X - np.X, 120 + target.Y - np.Y)
        WindowsSteps.ClickBoard(X(120 + target.X - np.X), Y(120 + target.Y - np.Y))
    End Sub

    ''' <summary>Join nodes tool (toolbar), then a click on the two nodes lying at <paramref name="at"/>.</summary>
    Friend Sub Join(ByVal at As PointF)
        Main.JoinNodesToolStripButton.PerformClick()
        WindowsSteps.ClickBoard(X(at.X), Y(at.Y))
    End Sub

    Friend Sub MoveOnBoard(ByVal xBoard As Single, ByVal yBoard As Single)
        WindowsSteps.Raise(Main.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, X(xBoard), Y(yBoard), 0))
    End Sub

    Private Function X(ByVal xBoard As Single) As Integer
        Return CInt(Frmmain.LayoutBoxMain.convertBoardToMouseX(xBoard))
    End Function

    Private Function Y(ByVal yBoard As Single) As Integer
        Return CInt(Frmmain.LayoutBoxMain.convertBoardToMouseY(yBoard))
    End Function

    ''' <summary>
    ''' Puts the result of a two-port sweep of 0 to 10 GHz in 4 steps into SParameterData, as the
    ''' sweep stores it (frequency in Hz, magnitude, angle, dB, real, imaginary): S11 = 0.1 k and
    ''' S21 = 1 at -90 k degrees at point k, and the port rows. The sweep itself can't store these under the
    ''' placeholder strings (see AnalysisTests).
    ''' </summary>
    Friend Sub PutSweepResult()
        Dim data = Frmmain.SParameterData
        data.Redimention(4, 2, False, False)
        ' Ports 1 and 2 in rows 0 and 1, as the sweep's BuildPortNodes gives them.
        For i = 0 To 1
            Frmmain.portNumbers(i).portNo = i + 1
            Frmmain.portNumbers(i).arrayPosition = i
        Next
        data.sMin(0).mag = 1
        data.sMax(0).mag = 10000000000.0F
        For k = 0 To 4
            For r = 0 To 1
                For c = 0 To 1
                    Dim mag = If(r = c, 0.1F * k, 1.0F)
                    Dim ang = If(r = c, 0.0F, -90.0F * k)
                    data.sParameters(k, r, c).frequency = k * 2500000000.0F
                    data.sParameters(k, r, c).mag = mag
                    data.sParameters(k, r, c).ang = ang
                    data.sParameters(k, r, c).log = If(mag = 0, 0, CSng(20 * Math.Log10(mag)))
                    data.sParameters(k, r, c).real = CSng(mag * Math.Cos(ang * Math.PI / 180))
                    data.sParameters(k, r, c).imaginary = CSng(mag * Math.Sin(ang * Math.PI / 180))
                Next
            Next
        Next
    End Sub

    ''' <summary>Fills the first text box of an InputBox with <paramref name="text"/> and presses OK; other boxes get their first button.</summary>
    Friend Function Answer(ByVal text As String) As Action(Of Form)
        Return Sub(box)
                   Dim field = Ui.FindAll(Of TextBox)(box).FirstOrDefault()
                   If field IsNot Nothing Then field.Text = text
                   Ui.PressFirstButton(box)
               End Sub
    End Function
End Module
