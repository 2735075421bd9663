Imports PartLayout
Imports Selrorio

''' <summary>
''' Steps for the FDTD tests: the port-line-port board a user builds, the FDTD settings window,
''' runs driven from a timer while the run's loop pumps messages. Call them outside Ui.Run; each
''' step runs its own Ui.Run calls.
''' </summary>
Friend Module FdtdSteps
    ''' <summary>
    ''' A 25 mm board with a vertical 50 ohm line (5 GHz design, 5.37 mm) from (10.9, 9.6) to
    ''' (10.9, 15.0) mm, port 1 above it (rotation 1) and port 2 below it (rotation 5), both joined
    ''' to the line with the Join nodes tool, and the S11 trace ticked so port 1 is excited.
    ''' Window>Board size>OK first synthesises the FDTD port line (50 ohm on FR4, 3.14 mm): at start
    ''' it is unset, and closing the Parts window, which also sets it, stops at the loss-tangent
    ''' box (hidden strings).
    ''' </summary>
    Friend Sub BuildPortLinePort(Optional ByVal tickS22 As Boolean = False)
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   Main.BoardSizeToolStripMenuItem.PerformClick()
                   Main.BoardSizeForm.OKButton.PerformClick()
               End Sub)
        Dim lines As New List(Of Integer)
        Ui.Run(Sub() lines.Add(BoardSteps.AddPort(1)))
        Ui.Run(Sub() lines.Add(BoardSteps.AddMicrostrip(50, 5)))
        Ui.Run(Sub() lines.Add(BoardSteps.AddPort(2)))
        Ui.Run(Sub() Main.partsFrm.Close())
        Ui.Run(Sub()
                   ' A right click with the part on the cursor turns it: the line to vertical,
                   ' a port (rotation 5) on to 7 and then 1.
                   BoardSteps.SelectLine(lines(1))
                   WindowsSteps.ClickBoard(5, 5, MouseButtons.Right)
                   BoardSteps.Place(lines(1), 12.5, 15)
                   Main.PictureBox1.Refresh()
                   BoardSteps.SelectLine(lines(0))
                   WindowsSteps.ClickBoard(5, 5, MouseButtons.Right)
                   WindowsSteps.ClickBoard(5, 5, MouseButtons.Right)
                   BoardSteps.Place(lines(0), 11.33, 9.62)
                   BoardSteps.Place(lines(2), 11.33, 15.79)
                   Main.PictureBox1.Refresh()
                   JoinAt(10.94, 9.62)
                   JoinAt(10.94, 14.99)
                   Main.CheckListPictureBox.Refresh()
                   TickTrace(0)
                   If tickS22 Then TickTrace(3)
               End Sub)
    End Sub

    ''' <summary>Join nodes tool, then a click on the two nodes lying at (x, y) mm.</summary>
    Private Sub JoinAt(ByVal xMm As Single, ByVal yMm As Single)
        Main.JoinNodesToolStripButton.PerformClick()
        WindowsSteps.ClickBoard(CInt(Frmmain.LayoutBoxMain.convertBoardToMouseX(xMm * 10)), CInt(Frmmain.LayoutBoxMain.convertBoardToMouseY(yMm * 10)))
    End Sub

    ''' <summary>Clicks row <paramref name="row"/> of the trace list (S11, S12, S21, S22), which ticks it.</summary>
    Friend Sub TickTrace(ByVal row As Integer)
        Dim item As Frmmain.ListItemData = Frmmain.textArray(row)
        WindowsSteps.Raise(Main.CheckListPictureBox, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 20, item.height + 5, 0))
    End Sub

    ''' <summary>
    ''' FDTD settings window (Window menu): cell sizes dx = dy and dz in mm, steps, PML cells,
    ''' margins and port length in cells, then Update and Close. Call inside Ui.Run.
    ''' </summary>
    Friend Sub ApplySettings(ByVal dxy As String, ByVal dz As String, ByVal steps As String, ByVal pml As String, ByVal margin As String, ByVal portLength As String, Optional ByVal courant As String = "0.9", Optional ByVal angles As String = Nothing)
        Main.FDTDSettingsToolStripMenuItem.PerformClick()
        Dim form = Application.OpenForms.OfType(Of FDTDForm)().Single()
        form.dxTextBox.Text = dxy
        form.dyTextBox.Text = dxy
        form.dzTextBox.Text = dz
        form.StepsTextBox.Text = steps
        form.PMLPointsTextBox.Text = pml
        form.MarginXTextBox.Text = margin
        form.MarginYTextBox.Text = margin
        form.MarginZTextBox.Text = margin
        form.PortLengthTextBox.Text = portLength
        form.CourantFactorTextbox.Text = courant
        If angles IsNot Nothing Then form.NumberofAnglesTextBox.Text = angles
        form.UpdateButton.PerformClick()
        form.FDTDCloseButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Puts back the start-up FDTD settings (Frmmain_Load), 360 angles and the sweep boxes after a
    ''' test. Every run sets AntennaDataEraseFlag, which makes the next antenna-mode switch ask its
    ''' question and the antenna data window recompute far fields: answering Yes and closing the
    ''' window clears it, as a user does.
    ''' </summary>
    Friend Sub RestoreDefaults()
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   If Frmmain.AntennaDataEraseFlag Then
                       Main.AntennaModeToolStripMenuItem.PerformClick()
                       Application.OpenForms.OfType(Of AntennaData)().Single().Close()
                   End If
                   ApplySettings("0.5", "0.5", "1000", "8", "10", "10", angles:="360")
                   Main.StopFrequencyTextBox.Text = "10"
                   Main.NoOfPointsTextBox.Text = "40"
               End Sub, answerWith:=Sub(box) WindowsSteps.PressButton(box, "Yes"))
    End Sub

    ''' <summary>
    ''' Starts the run (toolbar Start) with a timer that calls <paramref name="onTick"/> every 200 ms
    ''' while the run's loop pumps messages, as a user's clicks and keys arrive during a run.
    ''' </summary>
    Friend Sub StartWith(ByVal onTick As Action)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub() onTick()
            timer.Start()
            Main.StartToolStripButton.PerformClick()
            timer.Stop()
        End Using
    End Sub

    ''' <summary>Presses the key on the board's picture box; the main window sees it first (KeyPreview).</summary>
    Friend Sub PressKey(ByVal key As Keys)
        Dim keyDown = Message.Create(Main.PictureBox1.Handle, &H100, New IntPtr(key), IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.PictureBox1, New Object() {keyDown})
    End Sub

    ''' <summary>Answers Mono's save dialog: types the path into its File name box and presses Save.</summary>
    Friend Sub SaveAs(ByVal box As Form, ByVal path As String)
        Dim label = Ui.FindAll(Of Label)(box).First(Function(l) l.Text = "File name:")
        Ui.FindAll(Of ComboBox)(box).First(Function(c) c.Top = label.Top).Text = path
        WindowsSteps.PressButton(box, "Save")
    End Sub

    ''' <summary>FDTD S-parameter (row, column) at frequency point n: magnitude and angle.</summary>
    Friend Function S(ByVal n As Integer, ByVal row As Integer, ByVal column As Integer) As Frmmain.MagnitudeAngle
        Return Frmmain.FDTDSParameterData.sParameters(n, row, column)
    End Function
End Module
