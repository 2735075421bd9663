Imports PartLayout
Imports Selrorio

''' <summary>
''' Steps for the file jobs: a board built the way a user does, answers to Mono's file
''' dialogs and the board read back part by part. Call them inside Ui.Run.
''' </summary>
Friend Module FilesSteps
    Friend Function MainWindow() As Frmmain
        Return AppAccessors.Forms.MainForm
    End Function

    ''' <summary>
    ''' Answers Mono's managed file dialog: types <paramref name="path"/> into its file-name box and
    ''' presses Open or Save. Any other box gets its first button.
    ''' </summary>
    Friend Sub AnswerFile(ByVal box As Form, ByVal path As String)
        Dim names = Ui.FindAll(Of ComboBox)(box).Where(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).ToList()
        If names.Count = 0 Then
            Ui.PressFirstButton(box)
            Return
        End If
        names(0).Text = path
        Ui.FindAll(Of Button)(box).First(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
    End Sub

    ''' <summary>
    ''' Selects library line <paramref name="line"/>, turns the part <paramref name="turns"/> times
    ''' (right clicks) and left-clicks the board at (<paramref name="x"/>, <paramref name="y"/>) in
    ''' board units of 0.1 mm. The mouse enters the board first, as a user's mouse does.
    ''' </summary>
    Friend Sub PlaceAt(ByVal line As Integer, ByVal x As Single, ByVal y As Single, Optional ByVal turns As Integer = 0)
        Dim box = MainWindow().PictureBox1
        BoardSteps.SelectLine(line)
        Dim mx = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseX(x))
        Dim my = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseY(y))
        WindowsSteps.Raise(box, "OnMouseEnter", EventArgs.Empty)
        For i = 1 To turns
            WindowsSteps.ClickBoard(mx, my, MouseButtons.Right)
        Next
        WindowsSteps.Raise(box, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, mx, my, 0))
        WindowsSteps.ClickBoard(mx, my)
        box.Refresh()
    End Sub

    ''' <summary>Join nodes mode (toolbar), then a click at (x, y) board units, where two nodes lie.</summary>
    Friend Sub JoinAt(ByVal x As Single, ByVal y As Single)
        MainWindow().JoinNodesToolStripButton.PerformClick()
        WindowsSteps.ClickBoard(CInt(Frmmain.LayoutBoxMain.convertBoardToMouseX(x)), CInt(Frmmain.LayoutBoxMain.convertBoardToMouseY(y)))
    End Sub

    ''' <summary>
    ''' A new board whose library holds port 1, a 50 ohm line of 60 degrees at 5 GHz (3.136 x 5.371
    ''' mm) and port 2, and, with <paramref name="more"/>, a 1 x 1 mm via of 0.8 mm and a label "Ab1".
    ''' </summary>
    Friend Sub AddLibrary(Optional ByVal more As Boolean = False)
        BoardSteps.NewBoard()
        BoardSteps.AddPort(1)
        BoardSteps.AddMicrostrip(50, 5)
        BoardSteps.AddPort(2)
        If more Then
            BoardSteps.AddPart(9, Sub(f)
                                      f.WidthTextBox.Text = "1"
                                      f.LengthTextBox.Text = "1"
                                      f.LumpedTextBox.Text = "0.8"
                                  End Sub)
            BoardSteps.AddPart(13, Sub(f) f.PortNumberTextBox.Text = "Ab1")
        End If
        MainWindow().partsFrm.Close()
    End Sub

    ''' <summary>
    ''' The line upright with its corner at (125, 125), its nodes at (109.3, 71.3) and (109.3, 125);
    ''' each port's node lies 3.98 left of and 7.97 above the port, on a line node. Placing does not
    ''' join them (PlotWindow.saveCursorPosition matches hidden strings), so join nodes mode does. With
    ''' <paramref name="more"/>, the via at (60, 200), the label at (200, 60) and a copper pour.
    ''' </summary>
    Friend Sub PlaceBoard(Optional ByVal more As Boolean = False)
        PlaceAt(1, 125, 125, 1)
        PlaceAt(0, 113.3, 133.0)
        PlaceAt(2, 113.3, 79.3)
        If more Then
            PlaceAt(3, 60, 200)
            PlaceAt(4, 200, 60)
        End If
        MainWindow().CursorOffToolStripButton.PerformClick()
        JoinAt(109.4, 125)
        JoinAt(109.4, 71.3)
        If more Then
            MainWindow().CopperPourToolStripButton.PerformClick()
            WindowsSteps.DrawPour(380, 380, 480, 480)
            MainWindow().CopperPourToolStripButton.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Fills two-port data as the nodal sweep and the FDTD run store it (neither runs here: the sweep
    ''' calls members by hidden names, the FDTD set-up stops): point p at p x 0.5 GHz, S(i, j) =
    ''' scale (0.1 (p + 1) + 0.01 (2 i + j)) at 10 (i - j) + 5 p degrees.
    ''' </summary>
    Friend Sub FillSParameters(ByVal data As SParameterDataClass, ByVal points As Integer, Optional ByVal scale As Single = 1)
        data.Redimention(points, 2, False, False)
        For p = 0 To points
            For i = 0 To 1
                For j = 0 To 1
                    Dim m = CSng(scale * (0.1 * (p + 1) + 0.01 * (2 * i + j)))
                    Dim a = CSng(10 * (i - j) + 5 * p)
                    data.sParameters(p, i, j).frequency = p * 500000000.0F
                    data.sParameters(p, i, j).mag = m
                    data.sParameters(p, i, j).ang = a
                    data.sParameters(p, i, j).real = CSng(m * Math.Cos(a * Math.PI / 180))
                    data.sParameters(p, i, j).imaginary = CSng(m * Math.Sin(a * Math.PI / 180))
                Next
            Next
        Next
    End Sub

    ''' <summary>One line per placed part, library part and top pour, to compare a board before and after.</summary>
    Friend Function Describe() As List(Of String)
        Dim lines As New List(Of String)
        For Each p As partObjectClass In Frmmain.boardComponentsTop
            lines.Add(String.Join(" ", p.part.partType, p.part.partTypeNumber, p.part.partNumber, p.part.positionX, p.part.positionY, p.part.width, p.part.length,
                                  p.part.orientationVertical, p.part.rotation, p.part.node1, p.part.node2, p.part.portNumber(1), p.part.value, p.part.drawDescriptionString))
        Next
        For Each p As partObjectClass In Frmmain.parts
            lines.Add("library " & p.part.partType & " " & p.part.partTypeNumber & " " & p.part.width & " " & p.part.length)
        Next
        For Each corners As PointF() In Frmmain.copperPourTop.copperArrayList
            lines.Add("pour " & String.Join(" ", corners.Take(4)))
        Next
        Return lines
    End Function

    ''' <summary>The rows of two-port data as WriteSParameterCsv writes them: frequency in GHz, then magnitude and angle of S11, S12, S21, S22.</summary>
    Friend Function Rows(ByVal data As SParameterDataClass, ByVal separator As String) As List(Of String)
        Return Enumerable.Range(0, data.noOfPoints + 1).Select(Function(p) String.Join(separator, {CStr(data.sParameters(p, 0, 0).frequency / 1000000000.0F)}.Concat(
            {0, 1}.SelectMany(Function(i) {0, 1}.SelectMany(Function(j) {CStr(data.sParameters(p, i, j).mag), CStr(data.sParameters(p, i, j).ang)}))))).ToList()
    End Function
End Module
